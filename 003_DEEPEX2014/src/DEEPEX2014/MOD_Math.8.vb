Imports System.Drawing
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms
Imports DeepEx2014.MOD_RC_Slab
Imports System.Xml.Serialization
Imports System.Net
Imports System.Linq
Imports MathNet.Numerics.LinearAlgebra

Imports DeepEx2014

Namespace DEEPEX2014
Partial Module Mod_Math


    ''' <summary>
    ''' The normal is (v0 - v1) × (v1 - v2), so swapping two nodes flips its sign. Only the first
    ''' three elements of v are read.
    ''' </summary>
    Public Function CalculateNormalFromTriangle(ByRef v() As NODE) As NODE
        'v = new array of nodes defining triangle
        Dim v1 As New NODE(False)
        Dim v2 As New NODE(False)
        Dim Vnorm As New NODE(False)

        v1.X = v(0).X - v(1).X
        v1.Y = v(0).Y - v(1).Y
        v1.Z = v(0).Z - v(1).Z

        v2.X = v(1).X - v(2).X
        v2.Y = v(1).Y - v(2).Y
        v2.Z = v(1).Z - v(2).Z

        'Vnorm = v1 X v2

        Vnorm.X = v1.Y * v2.Z - v1.Z * v2.Y
        Vnorm.Y = v1.Z * v2.X - v1.X * v2.Z
        Vnorm.Z = v1.X * v2.Y - v1.Y * v2.X

        'Normalize 
        Dim W As Double = Math.Sqrt(Math.Pow(Vnorm.X, 2) + Math.Pow(Vnorm.Y, 2) + Math.Pow(Vnorm.Z, 2))
        ' Collinear or repeated nodes give W = 0, and the zero vector is returned instead of NaN.
        If W > 0 Then
            Vnorm.X = Vnorm.X / W
            Vnorm.Y = Vnorm.Y / W
            Vnorm.Z = Vnorm.Z / W
        End If

        'return new normalized vector
        Return Vnorm
    End Function
    ''' <summary>
    ''' Same result as the array overload, taking three separate nodes.
    ''' </summary>
    Public Function CalculateNormalFromTriangle(ByRef n0 As NODE, ByRef n1 As NODE, ByRef n2 As NODE) As NODE
        'n0, n1, n2 = nodes defining triangle
        Dim v1 As New NODE(False)
        Dim v2 As New NODE(False)
        Dim Vnorm As New NODE(False)

        v1.X = n0.X - n1.X
        v1.Y = n0.Y - n1.Y
        v1.Z = n0.Z - n1.Z

        v2.X = n1.X - n2.X
        v2.Y = n1.Y - n2.Y
        v2.Z = n1.Z - n2.Z

        'Vnorm = v1 X v2

        Vnorm.X = v1.Y * v2.Z - v1.Z * v2.Y
        Vnorm.Y = v1.Z * v2.X - v1.X * v2.Z
        Vnorm.Z = v1.X * v2.Y - v1.Y * v2.X

        'Normalize 
        Dim W As Double = Math.Sqrt(Math.Pow(Vnorm.X, 2) + Math.Pow(Vnorm.Y, 2) + Math.Pow(Vnorm.Z, 2))
        If W > 0 Then
            Vnorm.X = Vnorm.X / W
            Vnorm.Y = Vnorm.Y / W
            Vnorm.Z = Vnorm.Z / W
        End If

        'return new normalized vector
        Return Vnorm
    End Function
    ''' <summary>
    ''' Shifts in plan only, leaving Z untouched.
    ''' </summary>
    Public Sub MoveNode(ByRef n As NODE, ByRef dx As Double, ByRef dy As Double)
        n.X += dx
        n.Y += dy
    End Sub
    Public Sub MoveNodeZ(ByRef n As NODE, ByRef dz As Double)
        n.Z += dz
    End Sub
    Public Sub MoveNode(ByRef n As MOD_Draw2DPlan.NODE_VAR, ByRef dx As Double, ByRef dy As Double)
        n.X += dx
        n.Y += dy
    End Sub

    Function Find_MultipleVALatX(ByRef X() As Double, ByRef Y() As Double, ByRef Y1() As Double, ByRef Y2() As Double, ByRef Y3() As Double, ByRef Y4() As Double, ByRef Y5() As Double, ByRef Y6() As Double, ByRef Y7() As Double, ByRef Xi1 As Double, ByRef VAL As Double, ByRef VAL1 As Double, ByRef VAL2 As Double, ByRef VAL3 As Double, ByRef VAL4 As Double, ByRef VAL5 As Double, ByRef VAL6 As Double, ByRef VAL7 As Double, ByRef StartI As Integer) As Boolean
        'ritorna i valori interpolati Val1, Val2... di Y1(), Y2....
        'tiene conto della possiblità di "picchi" verticali (stesso x, con quote diverse)
        ' Assume che x sia monotona crescente x(0) < x(1) < x(2 )...<x(i)

        Dim i As Integer
        Dim n As Integer
        Dim found As Boolean = False

        n = X.GetUpperBound(0)
        Dim tmpVAL As Double, tmpVAL1 As Double, tmpVAL2 As Double, tmpVAL3 As Double, tmpVAL4 As Double, tmpVAL5 As Double
        Dim tmpVAL6 As Double, tmpVAL7 As Double
        ' Any exception, such as a Y array shorter than X, is swallowed. The function then returns
        ' with found and the outputs as they stood.
        Try
            ' The scan starts at StartI and writes the matched index back into it. A caller
            ' sweeping increasing Xi1 can reuse it to skip earlier segments, which holds only
            ' while X is ascending.
            For i = StartI To n - 1
                ' Equal neighbouring X values mark a vertical jump. These are handled in the Else
                ' branch instead of interpolating over a zero width.
                If X(i) <> X(i + 1) Then
                    ' Both ends are inclusive, so an Xi1 that sits on a node matches the first
                    ' segment containing it. For example, X = {0, 1, 2} with Xi1 = 1 hits segment
                    ' 0.
                    If Xi1 >= Math.Min(X(i), X(i + 1)) And Xi1 <= Math.Max(X(i), X(i + 1)) Then
                        tmpVAL = Find_VALinBetweenX(Xi1, X(i), Y(i), X(i + 1), Y(i + 1))
                        tmpVAL1 = Find_VALinBetweenX(Xi1, X(i), Y1(i), X(i + 1), Y1(i + 1))
                        tmpVAL2 = Find_VALinBetweenX(Xi1, X(i), Y2(i), X(i + 1), Y2(i + 1))
                        tmpVAL3 = Find_VALinBetweenX(Xi1, X(i), Y3(i), X(i + 1), Y3(i + 1))
                        tmpVAL4 = Find_VALinBetweenX(Xi1, X(i), Y4(i), X(i + 1), Y4(i + 1))
                        tmpVAL5 = Find_VALinBetweenX(Xi1, X(i), Y5(i), X(i + 1), Y5(i + 1))
                        tmpVAL6 = Find_VALinBetweenX(Xi1, X(i), Y6(i), X(i + 1), Y6(i + 1))
                        tmpVAL7 = Find_VALinBetweenX(Xi1, X(i), Y7(i), X(i + 1), Y7(i + 1))
                        found = True

                        StartI = i
                        Exit For
                    End If
                Else
                    'gestione salti verticali
                    If Xi1 = X(i) Then

                        ' At a vertical jump, the node whose Y has the larger magnitude wins. For
                        ' example, Y(i) = -3 and Y(i+1) = 2 picks index i. The other curves are
                        ' read at that same index.
                        If Math.Abs(Y(i)) >= Math.Abs(Y(i + 1)) Then
                            tmpVAL = Y(i)
                            tmpVAL1 = Y1(i)
                            tmpVAL2 = Y2(i)
                            tmpVAL3 = Y3(i)
                            tmpVAL4 = Y4(i)
                            tmpVAL5 = Y5(i)
                            tmpVAL6 = Y6(i)
                            tmpVAL7 = Y7(i)
                            found = True
                            StartI = i

                            Exit For
                        Else
                            StartI = i
                            tmpVAL = Y(i + 1)
                            tmpVAL1 = Y1(i + 1)
                            tmpVAL2 = Y2(i + 1)
                            tmpVAL3 = Y3(i + 1)
                            tmpVAL4 = Y4(i + 1)
                            tmpVAL5 = Y5(i + 1)
                            tmpVAL6 = Y6(i + 1)
                            tmpVAL7 = Y7(i + 1)
                            found = True

                            Exit For
                        End If

                    End If

                End If
            Next
        Catch ex As Exception
        End Try
        ' When found is False, these outputs are set to 0 rather than left as passed.
        VAL = tmpVAL
        VAL1 = tmpVAL1
        VAL2 = tmpVAL2
        VAL3 = tmpVAL3
        VAL4 = tmpVAL4
        VAL5 = tmpVAL5
        VAL6 = tmpVAL6
        VAL7 = tmpVAL7

        Return found

    End Function

    ''' <summary>
    ''' Overwrites every element in place without changing Count. A Nothing or empty list is left
    ''' alone.
    ''' </summary>
    Sub ListSetValues(ByRef L As List(Of Double), ByRef ValNew As Double)
        Dim i As Integer
        If L Is Nothing = True Then Exit Sub
        If L.Count = 0 Then Exit Sub
        Dim N As Integer = L.Count - 1
        For i = 0 To N
            L.Item(i) = ValNew
        Next
    End Sub
    Sub ListSetValues(ByRef L As List(Of Boolean), ByRef ValNew As Boolean)
        Dim i As Integer
        If L Is Nothing = True Then Exit Sub
        If L.Count = 0 Then Exit Sub
        Dim N As Integer = L.Count - 1
        For i = 0 To N
            L.Item(i) = ValNew
        Next
    End Sub
    Public Function SubtractNodes(ByVal node1 As Node3D, ByVal node2 As Node3D) As Node3D
        Return New Node3D With {.X = node1.X - node2.X, .Y = node1.Y - node2.Y, .Z = node1.Z - node2.Z}
    End Function

    Public Function DotProduct(ByVal node1 As Node3D, ByVal node2 As Node3D) As Double
        Return (node1.X * node2.X) + (node1.Y * node2.Y) + (node1.Z * node2.Z)
    End Function

    Public Function FindLineProjectionToPlaneSurface3D(ByRef n1 As Node3D, ByRef n2 As Node3D, ByRef PT As List(Of Node3D)) As NODE
        'FAsterndo di un asse verticale trasformo le coordinate del piano in modo che il segmento non sia 
        Dim UV As Node3D = FindUnitVector(n1, n2)

        'trasformo
        Dim PTTR As New List(Of Node3D)
        PTTR = Node3D.CloneList(PT)
        Dim StartNodeTR As Node3D = n1.Clone
        Dim EndNodeTR As Node3D = n2.Clone

        TransformNodesToVertical(StartNodeTR, EndNodeTR, PTTR, True)

        Return New NODE(False)
    End Function
    ''' <summary>
    ''' Rotates every node of PT in place so that the direction N1→N2 points along (0, 0, -1). N1
    ''' and N2 are turned only when OptRotateBaseNodes is True. Callers that need the original PT
    ''' must clone it first.
    ''' </summary>
    Public Sub TransformNodesToVertical(ByRef N1 As Node3D, ByRef N2 As Node3D, ByRef PT As List(Of Node3D), ByVal OptRotateBaseNodes As Boolean)

        ' N1 and N2 must differ, because a zero axis cannot be normalised.
        Dim AxisVect As New Node3D(N2.X - N1.X, N2.Y - N1.Y, N2.Z - N1.Z)

        Dim rotationMatrix As Double(,) = CalculateRotationMatrix(AxisVect)

        For Each pNode As Node3D In PT
            pNode.Rotate(rotationMatrix)
        Next
        If OptRotateBaseNodes = True Then
            N1.Rotate(rotationMatrix)
            N2.Rotate(rotationMatrix)
        End If


    End Sub


    ''' <summary>
    ''' Builds a rotation by Rodrigues' formula, R = I + sin(θ)K + (1 - cos θ)K², that turns the
    ''' unit direction onto (0, 0, -1). The direction must be nonzero and not parallel to the Z
    ''' axis; otherwise the axis length is 0 and the division below yields NaN entries.
    ''' </summary>
    Public Function CalculateRotationMatrix(directionVector As Node3D) As Double(,)

        ' Normalize the direction vector
        Dim length As Double = Math.Sqrt(directionVector.X ^ 2 + directionVector.Y ^ 2 + directionVector.Z ^ 2)
        Dim u As New Node3D(directionVector.X / length, directionVector.Y / length, directionVector.Z / length)

        ' Define the target axis (new Z-axis direction)
        Dim v As New Node3D(0, 0, -1)

        ' Calculate the axis of rotation (cross product)
        Dim axis As New Node3D(u.Y * v.Z - u.Z * v.Y, u.Z * v.X - u.X * v.Z, u.X * v.Y - u.Y * v.X)

        ' Normalize the axis
        Dim axisLength As Double = Math.Sqrt(axis.X ^ 2 + axis.Y ^ 2 + axis.Z ^ 2)
        axis.X /= axisLength
        axis.Y /= axisLength
        axis.Z /= axisLength

        ' Calculate the angle of rotation (dot product)
        Dim dotProd As Double = u.X * v.X + u.Y * v.Y + u.Z * v.Z
        Dim angle As Double = Math.Acos(dotProd)

        ' Calculate the skew-symmetric matrix for Rodrigues' formula
        Dim K As Double(,) = New Double(2, 2) {{0, -axis.Z, axis.Y}, {axis.Z, 0, -axis.X}, {-axis.Y, axis.X, 0}}

        ' Square of the skew-symmetric matrix (K * K)
        Dim K2 As Double(,) = New Double(2, 2) {}
        ' K2 starts zeroed, so the += builds the plain product K·K.
        For r As Integer = 0 To 2
            For c As Integer = 0 To 2
                For m As Integer = 0 To 2
                    K2(r, c) += K(r, m) * K(m, c)
                Next
            Next
        Next

        ' Calculate the rotation matrix using Rodrigues' formula
        Dim IdentityM As Double(,) = New Double(2, 2) {{1, 0, 0}, {0, 1, 0}, {0, 0, 1}}
        Dim rotationMatrix As Double(,) = New Double(2, 2) {}

        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                rotationMatrix(i, j) = IdentityM(i, j) + Math.Sin(angle) * K(i, j) + (1 - Math.Cos(angle)) * K2(i, j)
            Next
        Next

        Return rotationMatrix
    End Function
    ''' <summary>
    ''' Fits y = a·x² + b·x + c through the three points and returns the slope 2a·x + b at the
    ''' middle x. For (0,0), (1,1), (2,4), this gives a = 1, b = 0 and slope 2. The three x values
    ''' must be distinct, or A is singular.
    ''' </summary>
    Public Function CalculateQuadraticDerivative(x1 As Double, y1 As Double, x As Double, y As Double, x2 As Double, y2 As Double) As Double
        ' System of equations in matrix form: Ax = B
        Dim A(,) As Double = {
        {x1 ^ 2, x1, 1},
        {x ^ 2, x, 1},
        {x2 ^ 2, x2, 1}
    }
        Dim B() As Double = {y1, y, y2}

        ' Solve the system using the MathNet.Numerics library
        Dim coefficients() As Double = SolveLinearSystem(A, B)

        ' Retrieve coefficients
        Dim coefA As Double = coefficients(0)
        Dim coefB As Double = coefficients(1)

        ' Calculate the derivative at x
        Dim derivative As Double = 2 * coefA * x + coefB

        Return derivative
    End Function
    ''' <summary>
    ''' Flattens A column by column because DenseMatrix.OfColumnMajor reads that layout. A(i, j)
    ''' lands at j * numRows + i, so for 3×3 A(0, 1) goes to index 3.
    ''' </summary>
    Public Function SolveLinearSystem(A As Double(,), B As Double()) As Double()
        ' Ottieni le dimensioni della matrice A
        Dim numRows As Integer = A.GetLength(0)
        Dim numCols As Integer = A.GetLength(1)

        ' Crea un array unidimensionale per memorizzare gli elementi della matrice A
        Dim flattenedArray(numRows * numCols - 1) As Double

        ' Copia gli elementi della matrice A in formato column-major nel vettore unidimensionale
        For j As Integer = 0 To numCols - 1
            For i As Integer = 0 To numRows - 1
                flattenedArray(j * numRows + i) = A(i, j)
            Next
        Next

        ' Crea una matrice MathNet.Numerics utilizzando l'array unidimensionale
        Dim matrixA As Matrix(Of Double) = MathNet.Numerics.LinearAlgebra.Double.DenseMatrix.OfColumnMajor(numRows, numCols, flattenedArray)

        ' Crea il vettore dei termini noti B
        Dim vectorB As Vector(Of Double) = MathNet.Numerics.LinearAlgebra.Double.DenseVector.OfArray(B)

        ' Risolvi il sistema di equazioni
        Dim solution As Vector(Of Double) = matrixA.Solve(vectorB)

        ' Restituisci il risultato come array di double
        Return solution.ToArray()
    End Function
    ''' <summary>
    ''' D·nD/L, rounded by CInt (banker's rounding) and never below 2. For D = 2.5, nD = 10, L = 10,
    ''' the quotient 2.5 rounds to 2. L = 0 makes the quotient infinite or NaN, which CInt rejects
    ''' with an overflow.
    ''' </summary>
    Function GetDivSize(ByRef nD As Integer, ByRef MyU As Integer, ByRef L As Double) As Integer
        Dim DF As Integer = 2
        Dim D As Double = 2.5
        If MyU > 1 Then D = 0.75
        DF = CInt(D * nD / L)
        Return Math.Max(DF, 2)
    End Function
    Public Sub SmoothFunctionAverage(ByRef x() As Double, ByRef y() As Double, ByRef DivSize As Integer)
        ' Window = upper bound / DivSize, capped at DivSize and at least 2. For 101 points and
        ' DivSize 5, 20 is capped to 5, so halfDiv = 2 and each value averages 5 neighbours. x is
        ' read only for its length.
        Dim nD As Integer = CInt(Math.Max(Math.Min(x.GetUpperBound(0) / DivSize, DivSize), 2))
        ' Smooth the y values using a simple moving average

        Dim smoothedY(y.Length - 1) As Double
        Array.Copy(y, smoothedY, y.Length)
        Dim halfDiv = nD \ 2

        ' Averages are taken from the unsmoothed y, so earlier results do not feed later ones.
        ' Near the ends the window shrinks: i = 0 with halfDiv 2 averages y(0) to y(2).
        For i As Integer = 0 To y.Length - 1

            Dim sum As Double = 0
            Dim count As Integer = 0

            For j As Integer = Math.Max(0, i - halfDiv) To Math.Min(y.Length - 1, i + halfDiv)
                sum += y(j)
                count += 1
            Next

            If count > 0 Then smoothedY(i) = sum / count
        Next
        Array.Copy(smoothedY, y, y.Length)

    End Sub
    ''' <summary>
    ''' An even window is raised to odd (4 becomes 5, so halfWindow = 2), and a window of 0 becomes
    ''' 1, leaving y unchanged. x is not read, and an empty y is a no-op.
    ''' </summary>
    Public Sub RemoveNoise(ByRef x() As Double, ByRef y() As Double, Optional ByVal windowSize As Integer = 3)
        ' Ensure window size is odd
        If windowSize Mod 2 = 0 Then windowSize += 1

        ' Smooth the y values using a simple moving average
        Dim smoothedY(y.Length - 1) As Double
        Dim halfWindow = windowSize \ 2
        For i As Integer = 0 To y.Length - 1
            Dim sum As Double = 0
            Dim count As Integer = 0
            For j As Integer = Math.Max(0, i - halfWindow) To Math.Min(y.Length - 1, i + halfWindow)
                sum += y(j)
                count += 1
            Next
            smoothedY(i) = sum / count
        Next
        ' Assign the smoothed y values back to the original array
        Array.Copy(smoothedY, y, y.Length)

    End Sub
    ''' <summary>
    ''' Parses only the exact short date pattern of the current culture and formats the result as
    ''' MM/dd/yyyy in the invariant culture. On failure it returns the text "Invalid date format."
    ''' instead of throwing.
    ''' </summary>
    Function ConvertToDateUSFormat(ByVal DateVal As String) As String
        Dim cultureInfo As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        Dim format2 As String = cultureInfo.DateTimeFormat.ShortDatePattern
        Dim dateParsed As Date
        If Date.TryParseExact(DateVal, format2, cultureInfo, System.Globalization.DateTimeStyles.None, dateParsed) Then
            ' Convert from your culture's ShortDatePattern to MM/dd/yyyy
            Return dateParsed.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
        Else
            Return "Invalid date format."
        End If
    End Function
    ''' <summary>
    ''' On failure this returns Nothing, which for Date is DateTime.MinValue, not a null.
    ''' </summary>
    Function ConvertToDateUS(ByVal DateVal As String) As Date
        Dim cultureInfo As System.Globalization.CultureInfo = System.Globalization.CultureInfo.CurrentCulture
        Dim format2 As String = cultureInfo.DateTimeFormat.ShortDatePattern
        Dim dateParsed As Date
        If Date.TryParseExact(DateVal, format2, cultureInfo, System.Globalization.DateTimeStyles.None, dateParsed) Then
            Return dateParsed
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' The plane is n·p + D = 0, and n need not be unit length because t divides by |n|². For plane
    ''' z = 2 as n = (0, 0, 1), D = -2, the point (1, 1, 5) gives t = -3 and projects to (1, 1, 2).
    ''' </summary>
    Public Function ProjectPointOntoPlane(ByVal point As Node3D, ByVal plane As Plane3D) As Node3D
        Dim normal As Node3D = plane.Normal
        Dim d As Double = plane.D

        ' Calcolo del parametro t per la proiezione
        Dim t As Double = -(normal.X * point.X + normal.Y * point.Y + normal.Z * point.Z + d) / (normal.X * normal.X + normal.Y * normal.Y + normal.Z * normal.Z)

        ' Calcolo delle coordinate del punto proiettato
        Dim px As Double = point.X + t * normal.X
        Dim py As Double = point.Y + t * normal.Y
        Dim pz As Double = point.Z + t * normal.Z

        Return New Node3D(px, py, pz)
    End Function
    ''' <summary>
    ''' Intersects the infinite line, since t is not clamped, so the result can lie beyond the
    ''' endpoints. Only an exact zero denom counts as parallel. For (0,0,0)→(0,0,4) against z = 2: D
    ''' = 2, denom = 4, t = 0.5, giving (0, 0, 2).
    ''' </summary>
    Public Function LinePlaneIntersection(ByVal startPoint As Node3D, ByVal endPoint As Node3D, ByVal plane As Plane3D) As Node3D
        Dim direction As Node3D = New Node3D(endPoint.X - startPoint.X, endPoint.Y - startPoint.Y, endPoint.Z - startPoint.Z)
        Dim normal As Node3D = plane.Normal.Clone()
        ' This D is the negated plane value at startPoint, not plane.D.
        Dim D As Double = -(normal.X * startPoint.X + normal.Y * startPoint.Y + normal.Z * startPoint.Z + plane.D)

        Dim denom As Double = normal.X * direction.X + normal.Y * direction.Y + normal.Z * direction.Z

        If denom = 0 Then
            ' La retta è parallela al piano o non interseca il piano
            Return Nothing
        End If

        Dim t As Double = D / denom

        ' Calcolo delle coordinate del punto di intersezione
        Dim ix As Double = startPoint.X + t * direction.X
        Dim iy As Double = startPoint.Y + t * direction.Y
        Dim iz As Double = startPoint.Z + t * direction.Z

        Return New Node3D(ix, iy, iz)
    End Function
    ''' <summary>
    ''' A Nothing or empty separator returns the whole text as one element. The split is on the
    ''' whole separator string and keeps empty entries: "a,,b" on "," gives {"a", "", "b"}.
    ''' </summary>
    Public Function SplitStringIntoArray(ByVal FullText As String, ByVal splitstring As String) As String()
        If String.IsNullOrEmpty(splitstring) Then
            Return {FullText}
        End If
        ' Suddividi la stringa in un array utilizzando il carattere specificato
        Dim splitValues() As String = FullText.Split(New String() {splitstring}, StringSplitOptions.None)
        Return splitValues
    End Function



    ' TENTATIVO TAGLIO

    Public Function AdjustPointPathForCutLine(dpBOT As List(Of dpoint), cutLine As List(Of dpoint), cutOnLeft As Boolean) As List(Of dpoint)
        ' For a Nothing or empty path, or a cut line with fewer than two points, the input list
        ' itself is returned, not a copy.
        If dpBOT Is Nothing OrElse dpBOT.Count = 0 OrElse cutLine Is Nothing OrElse cutLine.Count < 2 Then
            Return dpBOT
        End If

        Dim adjustedDpBOT As New List(Of dpoint)
        Dim lastKeptSegmentIndex As Integer = -1

        ' 1. Determina quali punti del dpBOT sono a sinistra o destra del cutLine
        Dim pointSegmentStatus(dpBOT.Count - 1) As Boolean

        ' A point is kept unless it is clearly right (cross < -0.001) of the infinite line through
        ' any cut segment, not just the segment itself.
        For i As Integer = 0 To dpBOT.Count - 1
            pointSegmentStatus(i) = ShouldKeepPointFromCutLine(dpBOT(i), cutLine, cutOnLeft)
        Next

        ' 2. Trova eventuali intersezioni immediate all'inizio del path
        Dim firstIntersections As New List(Of dpoint)
        Path_Segment_Intersect_List_Dpoints(dpBOT, cutLine(0), cutLine(1), firstIntersections)

        ' 3. Costruisci il nuovo path cercando le intersezioni solo quando necessario
        For i As Integer = 0 To dpBOT.Count - 1
            If pointSegmentStatus(i) Then
                ' Il punto è sul lato corretto del cutLine

                ' Se il punto precedente non era sul lato corretto e non è il primo punto,
                ' aggiungiamo un punto di intersezione
                If lastKeptSegmentIndex >= 0 Then
                    ' A dropped run between the previous kept point and this one gets one crossing
                    ' point inserted before this point.
                    Dim hasSkippedSegments As Boolean = False
                    For j As Integer = lastKeptSegmentIndex + 1 To i - 1
                        If Not pointSegmentStatus(j) Then
                            hasSkippedSegments = True
                            Exit For
                        End If
                    Next

                    If hasSkippedSegments Then
                        ' Cerca un'intersezione tra l'ultimo punto mantenuto e questo punto
                        Dim intersection As dpoint = FindSegmentCutIntersection_V2(dpBOT, lastKeptSegmentIndex, i, cutLine, pointSegmentStatus)
                        If IsValidPoint(intersection) Then
                            adjustedDpBOT.Add(intersection)
                        End If
                    End If
                Else
                    ' Se è il primo punto mantenuto, verifichiamo da punti precedenti
                    If i > 0 Then
                        ' For the first kept point, walks back from the nearest dropped point and
                        ' inserts at most one crossing.
                        For j As Integer = i - 1 To 0 Step -1
                            If Not pointSegmentStatus(j) Then
                                Dim intersection As dpoint = FindIntersectionWithAnyCutSegment(dpBOT(j), dpBOT(i), cutLine)
                                If IsValidPoint(intersection) Then
                                    adjustedDpBOT.Add(intersection)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If

                adjustedDpBOT.Add(dpBOT(i))
                lastKeptSegmentIndex = i
            End If
        Next

        ' Se alla fine, l'ultimo punto non è sul lato corretto, aggiungiamo un punto di intersezione
        If lastKeptSegmentIndex >= 0 AndAlso lastKeptSegmentIndex < dpBOT.Count - 1 Then
            ' After the last kept point, the first dropped point that yields a crossing closes the
            ' path.
            For j As Integer = lastKeptSegmentIndex + 1 To dpBOT.Count - 1
                If Not pointSegmentStatus(j) Then
                    Dim intersection As dpoint = FindIntersectionWithAnyCutSegment(dpBOT(lastKeptSegmentIndex), dpBOT(j), cutLine)
                    If IsValidPoint(intersection) Then
                        adjustedDpBOT.Add(intersection)
                        Exit For
                    End If
                End If
            Next
        End If

        ' Rimuovi duplicati alla fine del percorso
        If adjustedDpBOT.Count > 2 AndAlso NodesMatchPlan(adjustedDpBOT(adjustedDpBOT.Count - 1), adjustedDpBOT(adjustedDpBOT.Count - 2), True) Then
            ' Only the final two points are compared, and only when more than two remain.
            adjustedDpBOT.RemoveAt(adjustedDpBOT.Count - 1)
        End If

        Return adjustedDpBOT
    End Function

    ' Determina se un punto deve essere mantenuto in base alla sua posizione rispetto al cutLine
    Private Function ShouldKeepPointFromCutLine(pt As dpoint, cutLine As List(Of dpoint), cutOnLeft As Boolean) As Boolean
        ' Determina il lato per ogni punto
        If cutOnLeft Then
            ' Considera solo i punti a sinistra del cutLine
            For i As Integer = 0 To cutLine.Count - 2
                Dim p1 As dpoint = cutLine(i)
                Dim p2 As dpoint = cutLine(i + 1)

                ' Calcola la posizione del punto rispetto al segmento del cutLine
                ' Un valore negativo indica che il punto è a destra del segmento
                ' Un valore positivo indica che il punto è a sinistra del segmento
                ' Zero indica che il punto è esattamente sul segmento

                Dim d1 As Double = p2.X - p1.X
                Dim d2 As Double = p2.Y - p1.Y
                Dim d3 As Double = pt.X - p1.X
                Dim d4 As Double = pt.Y - p1.Y

                ' cross > 0 means left of p1→p2. For p1 = (0, 0), p2 = (1, 0), pt = (0, 1), cross
                ' = 1. The tolerance scales with the segment length, so points within 0.001 / |p2
                ' - p1| of the line still count as kept.
                Dim cross As Double = d1 * d4 - d2 * d3

                ' Usa una tolleranza maggiore per considerare un punto "a sinistra"
                ' Questo assicura che solo i punti chiaramente a sinistra vengano considerati esterni
                Dim tolerance As Double = 0.001

                If cross < -tolerance Then
                    ' Il punto è chiaramente a destra del cutLine (esterno)
                    Return False
                End If
            Next
        Else
            ' Considera solo i punti a destra del cutLine
            For i As Integer = 0 To cutLine.Count - 2
                Dim p1 As dpoint = cutLine(i)
                Dim p2 As dpoint = cutLine(i + 1)

                Dim d1 As Double = p2.X - p1.X
                Dim d2 As Double = p2.Y - p1.Y
                Dim d3 As Double = pt.X - p1.X
                Dim d4 As Double = pt.Y - p1.Y

                Dim cross As Double = d1 * d4 - d2 * d3

                Dim tolerance As Double = 0.001

                If cross < -tolerance Then
                    ' Il punto è chiaramente a destra del cutLine (esterno)
                    Return False
                End If
            Next
        End If

        ' Il punto è da mantenere
        Return True
    End Function

    ' Trova il punto esatto di intersezione tra una serie di segmenti eliminati
    Private Function FindSegmentCutIntersection_V2(dpBOT As List(Of dpoint), lastKeptIndex As Integer, currentIndex As Integer,
                                                cutLine As List(Of dpoint), keepFlags As Boolean()) As dpoint
        ' Esamina tutte le transizioni nella serie
        For j As Integer = lastKeptIndex To currentIndex - 1
            ' Returns the crossing at the first keep/drop change between lastKeptIndex and
            ' currentIndex, or a NaN point if none intersects.
            If j + 1 <= currentIndex AndAlso
           ((keepFlags(j) And Not keepFlags(j + 1)) Or
            (Not keepFlags(j) And keepFlags(j + 1))) Then

                ' Abbiamo trovato una transizione, cerca il punto di intersezione
                Dim intersection As dpoint = FindIntersectionWithAnyCutSegment(dpBOT(j), dpBOT(j + 1), cutLine)
                If IsValidPoint(intersection) Then
                    Return intersection
                End If
            End If
        Next

        ' Nessuna intersezione trovata
        Return New dpoint With {.X = Double.NaN, .Y = Double.NaN}
    End Function


    ' Trova l'intersezione tra un segmento e qualsiasi segmento del cutLine
    Private Function FindIntersectionWithAnyCutSegment(p1 As dpoint, p2 As dpoint,
                                                   cutLine As List(Of dpoint)) As dpoint
        ' Returns the first cut segment in list order that crosses, not the one nearest p1.
        For i As Integer = 0 To cutLine.Count - 2
            Dim p3 As dpoint = cutLine(i)
            Dim p4 As dpoint = cutLine(i + 1)

            Dim intersection As dpoint = FindLineSegmentIntersection(p1, p2, p3, p4)
            If IsValidPoint(intersection) Then
                Return intersection
            End If
        Next

        Return New dpoint With {.X = Double.NaN, .Y = Double.NaN}
    End Function

    ' Trova l'intersezione tra due segmenti di linea
    Private Function FindLineSegmentIntersection(p1 As dpoint, p2 As dpoint, p3 As dpoint, p4 As dpoint) As dpoint
        Dim x1 As Double = p1.X, y1 As Double = p1.Y
        Dim x2 As Double = p2.X, y2 As Double = p2.Y
        Dim x3 As Double = p3.X, y3 As Double = p3.Y
        Dim x4 As Double = p4.X, y4 As Double = p4.Y

        ' Determinante
        Dim det As Double = (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4)

        ' Segmenti paralleli o collineari
        If Math.Abs(det) < 0.0001 Then
            ' The threshold is absolute, and det grows with both segment lengths, so very short
            ' segments are also treated as parallel here.
            Return New dpoint With {.X = Double.NaN, .Y = Double.NaN}
        End If

        ' t runs along p1→p2 and u along p3→p4, with endpoints included. For (0,0)-(2,0) against
        ' (1,-1)-(1,1): det = 4, t = u = 0.5, giving (1, 0).
        Dim t As Double = ((x1 - x3) * (y3 - y4) - (y1 - y3) * (x3 - x4)) / det
        Dim u As Double = -((x1 - x2) * (y1 - y3) - (y1 - y2) * (x1 - x3)) / det

        ' Controllo se l'intersezione è all'interno di entrambi i segmenti
        If t >= 0 AndAlso t <= 1 AndAlso u >= 0 AndAlso u <= 1 Then
            Dim intersectionX As Double = x1 + t * (x2 - x1)
            Dim intersectionY As Double = y1 + t * (y2 - y1)
            Return New dpoint With {.X = intersectionX, .Y = intersectionY}
        End If

        Return New dpoint With {.X = Double.NaN, .Y = Double.NaN}
    End Function

    ' Verifica se un punto è valido (non NaN)
    Private Function IsValidPoint(pt As dpoint) As Boolean
        ' A NaN coordinate is the "no intersection" marker used by all the helpers above.
        Return Not Double.IsNaN(pt.X) AndAlso Not Double.IsNaN(pt.Y)
    End Function

    Public Function AdjustPathWithIntersections(dpBOT As List(Of dpoint), cutLine As List(Of dpoint), cutOnLeft As Boolean) As List(Of dpoint)
        ' For a Nothing or empty path, or a cut line with fewer than two points, the input list
        ' itself is returned.
        If dpBOT Is Nothing OrElse dpBOT.Count = 0 OrElse cutLine Is Nothing OrElse cutLine.Count < 2 Then
            Return dpBOT
        End If

        ' 1. Trova tutte le intersezioni tra il path e il cutLine
        Dim allIntersections As New List(Of IntersectionInfo)
        For i As Integer = 0 To cutLine.Count - 2
            Dim p1 As New dpoint With {.X = cutLine(i).X, .Y = cutLine(i).Y}
            Dim p2 As New dpoint With {.X = cutLine(i + 1).X, .Y = cutLine(i + 1).Y}

            Dim intersections As New List(Of dpoint)
            If Path_Segment_Intersect_List_Dpoints(dpBOT, p1, p2, intersections) AndAlso intersections.Count > 0 Then
                For Each pt In intersections
                    ' Positions are fractional segment indices: 2.25 means a quarter of the way
                    ' from point 2 to point 3. Crossings not found on the path within tolerance
                    ' are dropped.
                    Dim pathPosition As Double = FindPositionAlongPath(dpBOT, pt)
                    If pathPosition >= 0 Then
                        allIntersections.Add(New IntersectionInfo With {
                        .Point = pt,
                        .PathPosition = pathPosition,
                        .CutSegmentIndex = i
                    })
                    End If
                Next
            End If
        Next

        ' 2. Se non ci sono intersezioni, mantieni o elimina tutto il path
        If allIntersections.Count = 0 Then
            ' With no crossings, the whole path is kept or emptied depending on which side its
            ' middle point lies.
            Return DetermineKeepEntirePath(dpBOT, cutLine, cutOnLeft)
        End If

        ' 3. Organizza le intersezioni lungo il path
        allIntersections.Sort(Function(a, b) a.PathPosition.CompareTo(b.PathPosition))

        ' 4. Determina quale intersezione usare per il taglio
        Dim cutIntersection As IntersectionInfo
        ' Cutting on the left uses the first crossing along the path, and cutting on the right
        ' uses the last.
        If cutOnLeft Then
            ' Se tagliamo a sinistra, vogliamo la prima intersezione lungo il path
            cutIntersection = allIntersections(0)
        Else
            ' Se tagliamo a destra, vogliamo l'ultima intersezione lungo il path
            cutIntersection = allIntersections(allIntersections.Count - 1)
        End If

        ' 6. Costruisci il nuovo path solo in un lato
        Return BuildCutPath(dpBOT, cutIntersection, cutOnLeft)
    End Function

    ' Trova la posizione lungo il percorso (in termini di indice e offset)
    Private Function FindPositionAlongPath(path As List(Of dpoint), targetPoint As dpoint) As Double
        ' Returns i + ratio for the first segment that holds the point, or -1 for a zero-length
        ' path or no match. For path (0,0), (10,0), (10,10) and target (10,5), the result is 1.5.
        ' A point on a shared vertex matches the earlier segment with ratio 1.
        Dim tolerance As Double = 0.001
        Dim currentPos As Double = 0.0

        ' Calcola la distanza totale del percorso
        Dim totalDistance As Double = 0.0
        For i As Integer = 0 To path.Count - 2
            Dim segDist As Double = DistanceBetweenPoints(path(i), path(i + 1))
            totalDistance += segDist
        Next

        If totalDistance = 0 Then
            Return -1
        End If

        ' Individua la posizione lungo il percorso
        currentPos = 0.0
        For i As Integer = 0 To path.Count - 2
            Dim p1 As dpoint = path(i)
            Dim p2 As dpoint = path(i + 1)
            Dim segmentLength As Double = DistanceBetweenPoints(p1, p2)

            If IsPointOnSegment(targetPoint, p1, p2, tolerance) Then
                Dim distToP1 As Double = DistanceBetweenPoints(p1, targetPoint)
                Dim ratio As Double = If(segmentLength > 0, distToP1 / segmentLength, 0.0)
                Return i + ratio
            End If

            currentPos += segmentLength
        Next

        Return -1
    End Function

    ' Verifica se un punto è su un segmento
    Public Function IsPointOnSegment(point As dpoint, segStart As dpoint, segEnd As dpoint, tolerance As Double) As Boolean
        Dim d1 As Double = DistanceBetweenPoints(segStart, point)
        Dim d2 As Double = DistanceBetweenPoints(point, segEnd)
        Dim segLength As Double = DistanceBetweenPoints(segStart, segEnd)

        ' Uses a triangle-inequality test, so the tolerance bounds the detour, not the offset. On
        ' a segment of length 10, a midpoint up to about 0.07 off the line still passes.
        Return Math.Abs(d1 + d2 - segLength) <= tolerance
    End Function

    ' Calcola la distanza tra due punti
    Public Function DistanceBetweenPoints(p1 As dpoint, p2 As dpoint) As Double
        Return Math.Sqrt(Math.Pow(p2.X - p1.X, 2) + Math.Pow(p2.Y - p1.Y, 2))
    End Function

    ' Caso semplice: mantieni o elimina l'intero path in base alla posizione relativa al cutLine
    Public Function DetermineKeepEntirePath(dpBOT As List(Of dpoint), cutLine As List(Of dpoint), cutOnLeft As Boolean) As List(Of dpoint)
        ' Determina se la maggior parte del path è a sinistra o a destra del cutLine
        Dim midPoint As Integer = dpBOT.Count \ 2
        Dim pt As dpoint = dpBOT(midPoint)

        ' Trova il segmento principale del cutLine (quello più lungo o quello centrale)
        Dim mainSegmentIndex As Integer = FindMainCutSegment(cutLine)
        Dim p1 As dpoint = cutLine(mainSegmentIndex)
        Dim p2 As dpoint = cutLine(mainSegmentIndex + 1)

        ' Determina se il punto è a sinistra o a destra rispetto al segmento
        Dim d1 As Double = p2.X - p1.X
        Dim d2 As Double = p2.Y - p1.Y
        Dim d3 As Double = pt.X - p1.X
        Dim d4 As Double = pt.Y - p1.Y
        ' cross >= 0 means the point is on or left of p1→p2.
        Dim cross As Double = d1 * d4 - d2 * d3

        Dim keepPoint As Boolean
        If cutOnLeft Then
            ' Tagliamo a sinistra, quindi manteniamo i punti a sinistra
            keepPoint = (cross >= 0)
        Else
            keepPoint = (cross >= 0)
        End If

        If keepPoint Then
            ' Mantieni l'intero path
            Return dpBOT
        Else
            ' Elimina l'intero path
            Return New List(Of dpoint)
        End If
    End Function

    ' Trova il segmento principale del cutLine
    Public Function FindMainCutSegment(cutLine As List(Of dpoint)) As Integer
        ' A horizontal segment (|dY| < 0.001) replaces the choice whenever it is longer. A sloped
        ' segment is taken only while nothing has been chosen yet, so later sloped segments never
        ' replace it, and a horizontal one must be longer to do so. If every segment has zero
        ' length, the result is 0.
        Dim longestLength As Double = 0
        Dim longestSegmentIndex As Integer = 0
        For i As Integer = 0 To cutLine.Count - 2
            Dim p1 As dpoint = cutLine(i)
            Dim p2 As dpoint = cutLine(i + 1)
            Dim segmentLength As Double = DistanceBetweenPoints(p1, p2)

            ' Verifichiamo se questo segmento è prevalentemente orizzontale o verticale
            Dim deltaY As Double = Math.Abs(p2.Y - p1.Y)

            If deltaY < 0.001 Then ' orizzontale
                If segmentLength > longestLength Then
                    longestLength = segmentLength
                    longestSegmentIndex = i
                End If
            Else
                ' Nel caso di un segmento non orizzontale, scegli il più lungo
                If longestLength = 0 Then ' Se non abbiamo trovato segmenti orizzontali
                    If segmentLength > longestLength Then
                        longestLength = segmentLength
                        longestSegmentIndex = i
                    End If
                End If
            End If
        Next

        Return longestSegmentIndex

    End Function


End Module
End Namespace
