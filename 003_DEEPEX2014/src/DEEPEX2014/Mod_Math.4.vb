' Samples and intersects polylines given as parallel X/Y (and sometimes Z) arrays or as point
' lists. It can place points at a fixed spacing along a path, read Y at a given X, insert a vertex
' at a given X, and intersect a path with a ray or a segment. The list-based overloads copy their
' vertices into arrays and delegate to the array versions, so the array routines hold the logic.
' Segment crossings come from LineSegmentsIntesect, tested segment by segment in path order.
' Results return through ByRef arguments with a Boolean flag, and most routines swallow errors, so
' a failure shows only as False or partial output.
Option Strict Off
Option Explicit On

Imports GMap.NET
Imports System.CodeDom
Imports Clipper2Lib
Imports DeepExLink


Namespace DEEPEX2014
Partial Module Mod_Math

#Region "Interpolation"


    ''' <summary>
    ''' Places points at spacing SP along the polyline, starting at distance S0 from the first
    ''' vertex. When startfromEndB is set, it starts at S0 from the last vertex and walks back
    ''' toward the first. Each point takes the angle of the segment it falls on. Returns True only
    ''' when at least one point was placed; otherwise XP, YP and AlphaLine are left as they were.
    ''' </summary>
    Public Function Find_PathIntervalPoints(ByRef X() As Double, ByRef Y() As Double, ByRef S0 As Double, ByRef SP As Double, ByRef XP() As Double, ByRef YP() As Double, ByRef AlphaLine() As Double, ByRef startfromEndB As Boolean) As Boolean
        'funzioni che trova i punti X e Y ad originati da un percorso di assi X() e Y()
        '  input : X() ascissa del percorso
        '        , Y() ordinata del percorso
        '        , S0 distanza dal primo punto del punto richiesto
        '        , SP passo di discretizzazione
        'output : XP() ascissa della poliline discretizzata
        '       : YP() ordinata della poliline discretizzata
        '       : AlphaLine() angolo della polylina discretizzata risettto all'asse X
        '------------------------------------------------------------------------------

        '------------------------------------------------------------------------------
        On Error GoTo myerr

        ' Any runtime error jumps to myerr and leaves the result False.
        Find_PathIntervalPoints = False
        Dim i As Integer, N As Integer
        Dim L() As Double
        Dim S As Double, CC As Integer

        'coordinate limiti di suddivizione
        CC = -1


        ' N is the last vertex index, so the path has N segments and L holds N+1 cumulative
        ' lengths.
        N = X.GetUpperBound(0)
        ' numero di segmenti della polilinea


        ReDim L(0 To N)
        Dim dx() As Double
        ReDim dx(0 To N - 1)
        Dim alphaX() As Double
        ReDim alphaX(0 To N - 1)


        ' calcolo delle progressive dopo il primo lavoro di formattazione 
        L(0) = 0
        ' L(i) is the distance along the path from vertex 0 to vertex i. dx keeps each segment
        ' length for the final interpolation, and alphaX keeps the FindAnglefromX result for each
        ' segment. Example: vertices (0,0),(3,4),(3,10) give dx = 5, 6 and L = 0, 5, 11.
        For i = 1 To N
            dx(i - 1) = Math.Sqrt((X(i) - X(i - 1)) ^ 2 + (Y(i) - Y(i - 1)) ^ 2)
            L(i) = L(i - 1) + dx(i - 1)
            alphaX(i - 1) = FindAnglefromX(X(i), Y(i), X(i - 1), Y(i - 1))
        Next i

        ' A start distance outside 0..total length returns False without touching the outputs.
        If S0 > L(N) Or S0 < 0 Then
            Exit Function
        End If

        ' A zero step would place the same station forever through the GoTo loop below, so it is
        ' rejected.
        If SP = 0 Then
            Exit Function
        End If

        Dim c As Integer
        Dim s1 As Double
        Dim DSL() As Double, ind() As Integer

        If Not startfromEndB Then

            S = S0
            c = 0


' Loop by label: each pass places one station and jumps back with S advanced by SP. c never
' changes, so each station is searched from the first segment again. The loop stops when S passes
' L(N), lands exactly on L(N), or falls in no segment.
L1:
            ' The half-open test below never matches the final vertex, so a station exactly at the
            ' total length is attached to the last segment with its full length. No jump back
            ' follows, so it is the last point. Example: L = 0, 10 with S0 = 2 and SP = 4 gives
            ' stations 2, 6 and 10.
            If S = L(N) Then
                ' caso condizionale del punto finale
                CC = CC + 1
                ReDim Preserve ind(0 To CC)
                ReDim Preserve DSL(0 To CC)
                ind(CC) = N - 1
                DSL(CC) = S - L(N - 1)
            ElseIf S > L(N) Then
                GoTo Esci1
            Else
                For i = c To N - 1
                    ' Zero-length segments are skipped, so a station never lands on one and
                    ' dx(ind) is nonzero in the later division.
                    If L(i) < L(i + 1) Then


                        ' Interval [L(i), L(i+1)): a station on a shared vertex goes to the
                        ' following segment with offset 0.
                        If S >= L(i) And S < L(i + 1) Then

                            CC = CC + 1
                            ReDim Preserve ind(0 To CC)
                            ReDim Preserve DSL(0 To CC)

                            ind(CC) = i
                            ' DSL holds the distance from the start of segment i; it is turned
                            ' into a fraction at the end.
                            DSL(CC) = S - L(i)
                            S = S + SP
                            GoTo L1
                        End If
                    End If
                Next i
            End If

Esci1:
        End If

        If startfromEndB Then
            ' Backward walk: stations are still measured from vertex 0 but start at total length
            ' minus S0 and decrease by SP, so output runs from the end toward the start. Example:
            ' L = 0, 10 with S0 = 2 and SP = 3 gives stations 8, 5, 2; then -1 stops the loop.
            S1 = L(N) - S0
            If S1 < 0 Then
                Exit Function
            End If
            S = S1

            c = N
L2:
            ' Counterpart of the end case: a station exactly at 0 is attached to the first segment
            ' with offset 0 and ends the walk.
            If S = L(0) Then
                ' caso condizionale del punto iniziale

                CC = CC + 1
                ReDim Preserve ind(0 To CC)
                ReDim Preserve DSL(0 To CC)

                ind(CC) = 0
                DSL(CC) = S - L(0)
            ElseIf S < L(0) Then
                GoTo Esci2
            Else
                For i = c To 1 Step -1
                    If L(i) > L(i - 1) Then

                        ' Interval (L(i-1), L(i)]: a station on a shared vertex goes to the
                        ' earlier segment, with an offset equal to that segment's full length.
                        If S <= L(i) And S > L(i - 1) Then

                            CC = CC + 1
                            ReDim Preserve ind(0 To CC)
                            ReDim Preserve DSL(0 To CC)
                            ind(CC) = i - 1
                            DSL(CC) = S - L(i - 1)
                            S = S + (-SP)
                            GoTo L2
                        End If
                    End If
                Next i
            End If

Esci2:
        End If

        ' CC = -1 means no station was placed; the function then returns False and leaves the
        ' outputs alone.
        If CC >= 0 Then
            ' ReDim Preserve sizes the outputs to exactly CC+1 entries, dropping any extra entries
            ' the caller passed in.
            ReDim Preserve XP(0 To CC)
            ReDim Preserve YP(0 To CC)
            ReDim Preserve AlphaLine(0 To CC)
            For i = 0 To CC
                ' The distance within the segment becomes a fraction t between 0 and 1, and X and
                ' Y are interpolated linearly. Example: for segment (0,0)-(10,0) with DSL = 2, t =
                ' 0.2 and XP = 2.
                DSL(i) = DSL(i) / dx(ind(i))
                XP(i) = (X(ind(i)) + (X(ind(i) + 1) - X(ind(i))) * DSL(i))

                YP(i) = Y(ind(i)) + (Y(ind(i) + 1) - Y(ind(i))) * DSL(i)
                ' Every point on a segment shares that segment's angle; there is no blending at
                ' vertices.
                AlphaLine(i) = alphaX(ind(i))
            Next i

            Find_PathIntervalPoints = True
        End If

        Exit Function
myerr:


    End Function

    ''' <summary>
    ''' Same stationing as the 2D overload, but segment lengths include the Z difference, so S0 and
    ''' SP are measured along the 3D path. Z is interpolated into ZP alongside X and Y, and no angle
    ''' is returned.
    ''' </summary>
    Public Function Find_PathIntervalPoints(ByRef X() As Double, ByRef Y() As Double, ByRef S0 As Double, ByRef SP As Double, ByRef XP() As Double, ByRef YP() As Double, ByRef startfromEndB As Boolean, ByRef Z() As Double, ByRef ZP() As Double) As Boolean
        'funzioni che trova i punti X e Y ad originati da un percorso di assi X() e Y()
        '  input : X() ascissa del percorso
        '        , Y() ordinata del percorso
        '        , S0 distanza dal primo punto del punto richiesto
        '        , SP passo di discretizzazione
        'output : XP() ascissa della poliline discretizzata
        '       : YP() ordinata della poliline discretizzata
        '------------------------------------------------------------------------------

        '------------------------------------------------------------------------------
        On Error GoTo myerr

        Find_PathIntervalPoints = False
        Dim i As Integer, N As Integer
        Dim L() As Double
        Dim S As Double, CC As Integer

        'coordinate limiti di suddivizione
        CC = -1


        N = X.GetUpperBound(0)
        ' numero di segmenti della polilinea


        ReDim L(0 To N)
        Dim dx() As Double
        ReDim dx(0 To N - 1)

        ' calcolo delle progressive dopo il primo lavoro di formattazione 
        L(0) = 0
        For i = 1 To N
            ' Example: from (0,0,0) to (2,3,6) the segment is 7 long, so S0 = 0 and SP = 3.5 give
            ' stations at t = 0, 0.5 and, through the end case, 1.
            dx(i - 1) = Math.Sqrt((X(i) - X(i - 1)) ^ 2 + (Y(i) - Y(i - 1)) ^ 2 + (Z(i) - Z(i - 1)) ^ 2)
            L(i) = L(i - 1) + dx(i - 1)
        Next i

        If S0 > L(N) Or S0 < 0 Then
            Exit Function
        End If

        If SP = 0 Then
            Exit Function
        End If

        Dim c As Integer
        Dim s1 As Double
        Dim DSL() As Double, ind() As Integer

        If Not startfromEndB Then

            S = S0
            c = 0

L1:
            If S = L(N) Then
                ' caso condizionale del punto finale
                CC = CC + 1
                ReDim Preserve ind(0 To CC)
                ReDim Preserve DSL(0 To CC)
                ind(CC) = N - 1
                DSL(CC) = S - L(N - 1)
            ElseIf S > L(N) Then
                GoTo Esci1
            Else
                For i = c To N - 1
                    If L(i) < L(i + 1) Then


                        If S >= L(i) And S < L(i + 1) Then

                            CC = CC + 1
                            ReDim Preserve ind(0 To CC)
                            ReDim Preserve DSL(0 To CC)

                            ind(CC) = i
                            DSL(CC) = S - L(i)
                            S = S + SP
                            GoTo L1
                        End If
                    End If
                Next i
            End If

Esci1:
        End If

        If startfromEndB Then
            S1 = L(N) - S0
            If S1 < 0 Then
                Exit Function
            End If
            S = S1

            c = N
L2:
            If S = L(0) Then
                ' caso condizionale del punto iniziale

                CC = CC + 1
                ReDim Preserve ind(0 To CC)
                ReDim Preserve DSL(0 To CC)
                ind(CC) = 0
                DSL(CC) = S - L(0)
            ElseIf S < L(0) Then
                GoTo Esci2
            Else
                For i = c To 1 Step -1
                    If L(i) > L(i - 1) Then

                        If S <= L(i) And S > L(i - 1) Then

                            CC = CC + 1
                            ReDim Preserve ind(0 To CC)
                            ReDim Preserve DSL(0 To CC)
                            ind(CC) = i - 1
                            DSL(CC) = S - L(i - 1)
                            S = S + (-SP)
                            GoTo L2
                        End If
                    End If
                Next i
            End If

Esci2:
        End If

        If CC >= 0 Then
            ReDim Preserve XP(0 To CC)
            ReDim Preserve YP(0 To CC)
            ReDim Preserve ZP(0 To CC)
            For i = 0 To CC
                DSL(i) = DSL(i) / (dx(ind(i)))
                XP(i) = (X(ind(i)) + (X(ind(i) + 1) - X(ind(i))) * DSL(i))
                YP(i) = Y(ind(i)) + (Y(ind(i) + 1) - Y(ind(i))) * DSL(i)
                ' Z uses the same fraction t as X and Y, so it varies linearly with 3D distance.
                ZP(i) = Z(ind(i)) + (Z(ind(i) + 1) - Z(ind(i))) * DSL(i)
            Next i

            Find_PathIntervalPoints = True
        End If

        Exit Function
myerr:


    End Function


    ''' <summary>
    ''' Returns the path's Y at abscissa Xint from the first segment, in path order, whose X range
    ''' contains Xint with ends included, and puts that segment's index in Iint. When no segment
    ''' spans Xint or an error occurs, the result is False and Yint and Iint are untouched.
    ''' </summary>
    Public Function Find_Path_surfaceY_at_x(ByRef X() As Double, Y() As Double, ByRef Xint As Double, ByRef Yint As Double, ByRef Iint As Integer) As Boolean
        'funzioni che trova i punti X e Y ad originati da un percorso di assi X() e Y()
        '  input : X() ascissa del percorso
        '        , Y() ordinata del percorso
        '------------------------------------------------------------------------------
        Dim i As Integer, N As Integer
        Dim Xa As Double, Xb As Double

        Find_Path_surfaceY_at_x = False

        'coordinate limiti di suddivizione
        Try
            N = X.GetUpperBound(0)
            ' numero di segmenti della polilinea

            For i = 0 To N - 1

                Xa = Math.Min(X(i), X(i + 1))
                Xb = Math.Max(X(i), X(i + 1))
                If Xa <= Xint And Xint <= Xb Then
                    ' A vertical segment would divide by zero, so its first Y is used instead.
                    ' Example: X = 0, 4, 8 and Y = 0, 2, 2 with Xint = 4 match segment 0 first
                    ' because ends are inclusive, giving Yint = 0 + 2*4/4 = 2 and Iint = 0.
                    Yint = If(X(i + 1) = X(i), Y(i), Y(i) + (Y(i + 1) - Y(i)) * (Xint - X(i)) / (X(i + 1) - X(i)))
                    Iint = i
                    Find_Path_surfaceY_at_x = True
                    Exit Function
                End If
            Next i
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Adds a vertex at Xint, with Y interpolated, inside the first segment whose X range strictly
    ''' contains Xint, calling Array_InsertPoint at position i+1 on both arrays. Returns False when
    ''' Xint falls inside no segment or on error.
    ''' </summary>
    Public Function Path_Insert_Xintersect(ByRef X() As Double, ByRef Y() As Double, ByRef Xint As Double) As Boolean
        Try
            Dim i As Integer, N As Integer
            N = X.GetUpperBound(0)
            ' numero di segmenti della polilinea

            Dim Xa As Double, Xb As Double, Yint As Double

            For i = 0 To N - 1

                Xa = Math.Min(X(i), X(i + 1))
                Xb = Math.Max(X(i), X(i + 1))
                ' The bounds are strict, so an Xint equal to an existing vertex's X inserts
                ' nothing, and a vertical segment never matches, which keeps the denominator below
                ' nonzero. Example: segment (0,0)-(10,5) with Xint = 4 gives Yint = 2.
                If Xa < Xint And Xint < Xb Then
                    Yint = Y(i) + (Y(i + 1) - Y(i)) * (Xint - X(i)) / (X(i + 1) - X(i))
                    Array_InsertPoint(X, Xint, i + 1)
                    Array_InsertPoint(Y, Yint, i + 1)
                    Return True
                End If
            Next i
        Catch ex As Exception

        End Try
        Return False


    End Function

    ''' <summary>
    ''' Same search and insertion as the overload above, but the new vertex takes Y = ForceYval
    ''' instead of a value on the segment.
    ''' </summary>
    Public Function Path_Insert_Xintersect(ByRef X() As Double, ByRef Y() As Double, ByRef Xint As Double, ByRef ForceYval As Double) As Boolean
        Try
            Dim i As Integer, N As Integer
            N = X.GetUpperBound(0)
            ' numero di segmenti della polilinea

            Dim Xa As Double, Xb As Double, Yint As Double

            For i = 0 To N - 1

                Xa = Math.Min(X(i), X(i + 1))
                Xb = Math.Max(X(i), X(i + 1))
                If Xa < Xint And Xint < Xb Then
                    Yint = ForceYval
                    Array_InsertPoint(X, Xint, i + 1)
                    Array_InsertPoint(Y, Yint, i + 1)
                    Return True
                End If
            Next i
        Catch ex As Exception

        End Try
        Return False


    End Function

    ''' <summary>
    ''' Tests a ray from (Xo,Yo) in direction ThetaRad against the path. The path copies are rotated
    ''' about (Xo,Yo) by -ThetaRad with Rotate_CoordinatesMult and passed with Yo to
    ''' Inter_ClosedPath_Y. The value returned in Yp is then used as the distance along ThetaRad
    ''' from (Xo,Yo). With On Error Resume Next, a failing step does not stop the function.
    ''' </summary>
    Public Function Path_Vector_Intesect(ByVal X() As Double, ByVal Y() As Double, ByRef Xint As Double, ByRef Yint As Double, ByRef ThetaRad As Double, ByRef Xo As Double, ByRef Yo As Double) As Boolean
        'funzione che trova se la polilinea definita da P interesca un vettore uscente da Po di direzione theta 
        'passata in radianti
        On Error Resume Next
        ' output: interseca

        Dim Xpath() As Double, Ypath() As Double, Xp As Double, Yp As Double
        'ruota la polilinea di un angolo theta
        ' uso la suoguenti variabili perche su XPath viene rivaltato il valore di x0!


        Array_Copy(X, Xpath)
        Array_Copy(Y, Ypath)
        Rotate_CoordinatesMult(Xpath, Ypath, Xo, Yo, -ThetaRad)

        Path_Vector_Intesect = Inter_ClosedPath_Y(Xpath, Ypath, Xp, Yp, Yo)
        If Path_Vector_Intesect Then
            Dim ct As Double, ST As Double

            ST = Math.Sin(ThetaRad)
            ct = Math.Cos(ThetaRad)

            ' The point is rebuilt by turning the distance Yp back through ThetaRad: with ThetaRad
            ' = 0 it is (Xo + Yp, Yo), and with ThetaRad = π/2 it is (Xo, Yo + Yp).
            Yint = Yo + ST * Yp
            Xint = Xo + ct * Yp

        End If

    End Function
    ''' <summary>
    ''' List overload: copies each vertex's x and y into arrays and delegates. A missing list or one
    ''' with fewer than two vertices returns False without setting the outputs.
    ''' </summary>
    Public Function Path_Vector_Intesect(ByRef P As List(Of Vertex), ByRef Xint As Double, ByRef Yint As Double, ByRef ThetaRad As Double, ByRef Xo As Double, ByRef Yo As Double) As Boolean
        Dim i, N As Integer
        Dim X(), Y() As Double

        If P Is Nothing Then
            Return False
        End If
        If P.Count <= 1 Then
            Return False
        End If

        N = P.Count - 1
        ReDim X(0 To N), Y(0 To N)

        For i = 0 To N
            X(i) = P(i).x
            Y(i) = P(i).y

        Next
        Return Path_Vector_Intesect(X, Y, Xint, Yint, ThetaRad, Xo, Yo)

    End Function
    ''' <summary>
    ''' Returns True on the first segment, in path order, that LineSegmentsIntesect reports as
    ''' crossing (x1,y1)-(x2,y2), with the point in xint, yint. Later crossings are not searched,
    ''' and an error returns False.
    ''' </summary>
    Public Function Path_Segment_Intersect_Array(ByRef X() As Double, ByRef Y() As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xint As Double, ByRef yint As Double) As Boolean
        'funzioni che trova i punti X e Y ad originati da un percorso di assi X() e Y()
        '  input : X() ascissa del percorso
        '        , Y() ordinata del percorso
        '------------------------------------------------------------------------------
        On Error GoTo L0

        Dim i As Integer, N As Integer

        N = X.GetUpperBound(0)

        For i = 1 To N
            If LineSegmentsIntesect(X(i - 1), Y(i - 1), X(i), Y(i), x1, y1, x2, y2, xint, yint) Then
                Path_Segment_Intersect_Array = True
                Exit Function
            End If
        Next i

L0:


    End Function
    ''' <summary>
    ''' Wrapper: copies the Vertex coordinates into arrays for Path_Segment_Intersect_Array. A null
    ''' or single-vertex list returns False.
    ''' </summary>
    Public Function Path_Segment_Intersect(ByRef P As List(Of Vertex), ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xint As Double, ByRef yint As Double) As Boolean
        Dim i, N As Integer
        Dim X(), Y() As Double

        If P Is Nothing Then
            Return False
        End If
        If P.Count <= 1 Then
            Return False
        End If

        N = P.Count - 1
        ReDim X(0 To N), Y(0 To N)

        For i = 0 To N
            X(i) = P(i).x
            Y(i) = P(i).y

        Next
        Return Path_Segment_Intersect_Array(X, Y, x1, y1, x2, y2, xint, yint)

    End Function
    ''' <summary>
    ''' Same wrapper for Dpoint lists.
    ''' </summary>
    Public Function Path_Segment_Intersect(ByRef P As List(Of Dpoint), ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xint As Double, ByRef yint As Double) As Boolean
        Dim i, N As Integer
        Dim X(), Y() As Double

        If P Is Nothing Then
            Return False
        End If
        If P.Count <= 1 Then
            Return False
        End If

        N = P.Count - 1
        ReDim X(0 To N), Y(0 To N)

        For i = 0 To N
            X(i) = P(i).X
            Y(i) = P(i).Y

        Next
        Return Path_Segment_Intersect_Array(X, Y, x1, y1, x2, y2, xint, yint)

    End Function

    ''' <summary>
    ''' Copies the Vertex list into arrays and returns every crossing through the array overload of
    ''' Path_Segment_Intersect_List.
    ''' </summary>
    Public Function Path_Segment_Intersect_List(ByRef P As List(Of Vertex), ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xint() As Double, ByRef yint() As Double) As Boolean
        Dim i, N As Integer
        Dim X(), Y() As Double

        If P Is Nothing Then
            Return False
        End If
        If P.Count <= 1 Then
            Return False
        End If

        N = P.Count - 1
        ReDim X(0 To N), Y(0 To N)

        For i = 0 To N
            X(i) = P(i).x
            Y(i) = P(i).y

        Next
        Return Path_Segment_Intersect_List(X, Y, x1, y1, x2, y2, xint, yint)

    End Function
    ''' <summary>
    ''' Collects all crossings of the path with segment p1-p2 and appends them to pINT as Dpoints.
    ''' pINT is neither created nor cleared here, so it must already exist and it keeps any earlier
    ''' entries.
    ''' </summary>
    Public Function Path_Segment_Intersect_List_Dpoints(ByRef P As List(Of Dpoint), ByRef p1 As Dpoint, ByRef p2 As Dpoint, ByRef pINT As List(Of Dpoint)) As Boolean
        Dim i, N As Integer
        Dim X(), Y() As Double, XINT() As Double, YINT() As Double

        If P Is Nothing Then
            Return False
        End If
        If P.Count <= 1 Then
            Return False
        End If

        N = P.Count - 1
        ReDim X(0 To N), Y(0 To N)

        For i = 0 To N
            X(i) = P(i).X
            Y(i) = P(i).Y

        Next
        Path_Segment_Intersect_List_Dpoints = Path_Segment_Intersect_List(X, Y, p1.X, p1.Y, p2.X, p2.Y, XINT, YINT)
        ' The array overload sets XINT to Nothing when nothing crosses, hence this check before
        ' reading it.
        If XINT IsNot Nothing Then
            If XINT.GetUpperBound(0) >= 0 Then
                For i = 0 To XINT.GetUpperBound(0)
                    pINT.Add(New Dpoint With {.X = XINT(i), .Y = YINT(i)})
                Next
            End If
        End If

    End Function
    ''' <summary>
    ''' Gathers every crossing in path order, growing xint and yint by one entry per hit. Both
    ''' arrays are reset to Nothing first, so with no crossing they come back as Nothing and the
    ''' result is False; callers must check for Nothing before reading them.
    ''' </summary>
    Public Function Path_Segment_Intersect_List(ByRef X() As Double, ByRef Y() As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xint() As Double, ByRef yint() As Double) As Boolean
        'funzioni che trova i punti X e Y ad originati da un percorso di assi X() e Y()
        '  input : X() ascissa del percorso
        '        , Y() ordinata del percorso
        '------------------------------------------------------------------------------
        On Error GoTo L0
        xint = Nothing : yint = Nothing
        Dim i As Integer, N As Integer, CC As Integer = -1
        Dim XX As Double, YY As Double

        N = X.GetUpperBound(0)

        For i = 1 To N
            If LineSegmentsIntesect(X(i - 1), Y(i - 1), X(i), Y(i), x1, y1, x2, y2, XX, YY) Then
                CC = CC + 1
                ReDim Preserve xint(0 To CC)
                ReDim Preserve yint(0 To CC)
                xint(CC) = XX
                yint(CC) = YY
                Path_Segment_Intersect_List = True
            End If
        Next i

L0:


    End Function

    ''' <summary>
    ''' Node3D variant: PINT is cleared, then receives one node per crossing with X and Y set; Z
    ''' keeps whatever a new Node3D holds. PINT must already exist, otherwise the error exits with
    ''' False.
    ''' </summary>
    Public Function Path_Segment_Intersect_List(ByRef X() As Double, ByRef Y() As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef PINT As List(Of Node3D)) As Boolean
        On Error GoTo L0
        PINT.Clear()
        Dim i As Integer, N As Integer, CC As Integer = -1
        Dim XX As Double, YY As Double

        N = X.GetUpperBound(0)

        For i = 1 To N
            If LineSegmentsIntesect(X(i - 1), Y(i - 1), X(i), Y(i), x1, y1, x2, y2, XX, YY) Then
                CC = CC + 1
                Dim NodeInt As New Node3D
                NodeInt.X = XX
                NodeInt.Y = YY
                PINT.Add(NodeInt)
                Path_Segment_Intersect_List = True
            End If
        Next i

L0:


    End Function

    Public Function Path_Segment_Intersect_List(ByRef P As List(Of Dpoint), ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xint() As Double, ByRef yint() As Double) As Boolean
        Dim i, N As Integer
        Dim X(), Y() As Double

        If P Is Nothing Then
            Return False
        End If
        If P.Count <= 1 Then
            Return False
        End If

        N = P.Count - 1
        ReDim X(0 To N), Y(0 To N)

        For i = 0 To N
            X(i) = P(i).X
            Y(i) = P(i).Y

        Next
        Return Path_Segment_Intersect_List(X, Y, x1, y1, x2, y2, xint, yint)

    End Function

    ''' <summary>
    ''' Returns one Node3D per crossing of the path with the plan segment N1-N2, in path order, with
    ''' Z interpolated along the crossed segment. An error ends the scan and returns the nodes found
    ''' so far.
    ''' </summary>
    Public Function Path3D_Segment_Intersect_List(ByRef P As List(Of Node3D), ByRef N1 As Node3D, ByRef N2 As Node3D) As List(Of Node3D)
        On Error GoTo L0
        Dim i, N, CC As Integer
        Dim pINT As New Node3D
        Dim NODES As New List(Of Node3D)
        N = P.Count - 1
        CC = -1

        For i = 1 To N
            If LineSegmentsIntesect(P(i - 1).X, P(i - 1).Y, P(i).X, P(i).Y, N1.X, N1.Y, N2.X, N2.Y, pINT.X, pINT.Y) Then
                ' Z is interpolated by plan distance. Example: with P(i-1).Z = 0, P(i).Z = 10, a
                ' segment 4 long and the crossing 1 from P(i-1), Z = 0 + 1*10/4 = 2.5.
                Dim D1 As Double = Node_DistancePlan(P(i), P(i - 1))
                Dim d2 As Double = Node_DistancePlan(P(i - 1), pINT)
                pINT.Z = P(i - 1).Z + d2 * (P(i).Z - P(i - 1).Z) / D1
                ' pINT is reused on each pass, and its clone is what goes into the list.
                NODES.Add(pINT.Clone)
            End If
        Next i

L0:
        Return NODES

    End Function

    ''' <summary>
    ''' Returns a copy of the path with each crossing of N1-N2 inserted as a new vertex. Every
    ''' crossing, including those at existing vertices, also goes into nInt, which is replaced by a
    ''' new list. On error the path built so far is returned.
    ''' </summary>
    Public Function Path3D_Segment_Intersect_ListNewPath(ByRef P As List(Of Node3D), ByRef N1 As Node3D, ByRef N2 As Node3D, ByRef nInt As List(Of Node3D)) As List(Of Node3D)
        On Error GoTo L0
        Dim i, N, CC As Integer
        Dim NewPath As New List(Of Node3D)
        Dim pINT As New Node3D
        nInt = New List(Of Node3D)
        N = P.Count - 1
        NewPath.AddRange(P)
        CC = -1
        ' j is the index in NewPath of P(i) for the current pass; it starts at 1 because the first
        ' possible insertion goes before P(1).
        Dim j As Integer = 1 ' indice di aggiornamento del percorso
        For i = 1 To N
            If LineSegmentsIntesect(P(i - 1).X, P(i - 1).Y, P(i).X, P(i).Y, N1.X, N1.Y, N2.X, N2.Y, pINT.X, pINT.Y) Then

                Dim D1 As Double = Node_DistancePlan(P(i), P(i - 1))
                Dim d2 As Double = Node_DistancePlan(P(i - 1), pINT)
                pINT.Z = P(i - 1).Z + d2 * (P(i).Z - P(i - 1).Z) / D1
                nInt.Add(pINT.Clone)
                ' Only crossings strictly inside the segment, compared at 4 decimals, are
                ' inserted, so a crossing at an existing vertex does not duplicate it. Inserting
                ' at j places the point before P(i), and the extra increment keeps j pointing at
                ' P(i).
                If Math.Round(d2, 4) > 0 And Math.Round(d2, 4) < Math.Round(D1, 4) Then
                    ' inserisci nel nuovo percorso la nuova breccia intersect
                    NewPath.Insert(j, pINT.Clone)
                    j += 1
                End If
            End If
            ' Example: a crossing inside segment 0 is inserted at index 1, j goes to 2 and then 3,
            ' and P(2) does sit at NewPath index 3.
            j += 1

        Next i
L0:
        Return NewPath
    End Function
    ''' <summary>
    ''' Appends every crossing to xint and yint. It also appends, in iINS, the index i of the
    ''' crossed segment's end vertex, which is the position a new vertex would take to fall between
    ''' X(i-1) and X(i). The lists are not cleared and must already exist, otherwise the error
    ''' returns False.
    ''' </summary>
    Public Function Path_Segment_Intersect_ArrayList(ByRef X() As Double, ByRef Y() As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef xint As List(Of Double), ByRef yint As List(Of Double), ByRef iINS As List(Of Integer)) As Boolean
        'funzioni che trova i punti X e Y ad originati da un percorso di assi X() e Y()
        '  input : X() ascissa del percorso
        '        , Y() ordinata del percorso
        '------------------------------------------------------------------------------
        On Error GoTo L0

        Dim i As Integer, N As Integer

        N = X.GetUpperBound(0)

        Dim XX As Double, YY As Double
        For i = 1 To N
            If LineSegmentsIntesect(X(i - 1), Y(i - 1), X(i), Y(i), x1, y1, x2, y2, XX, YY) Then
                xint.Add(XX)
                yint.Add(YY)
                iINS.Add(i)
                Path_Segment_Intersect_ArrayList = True

            End If
        Next i

L0:


    End Function
#End Region

End Module
End Namespace
