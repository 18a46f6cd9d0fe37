' Represents one four-node quadrilateral element used to display analysis results. The constructor
' stores corners i, j, k and l and works out the coefficients of the bilinear map from natural
' coordinates (xi, eta) to global x and y. Callers fill the public arrays, which hold one value
' per corner at indexes 0 to 3 in the order i, j, k, l. extrapolateToNodes and
' allocateStressesandRotate then rewrite those arrays in place, so each must run only once for
' each set of loaded values. PointInQuad and the GetValuesAtPoint functions invert the same map to
' interpolate a stored array at a global point, while the Plot routines map the corners to screen
' coordinates and draw either an outline or a gradient fill coloured by Coloring.getColor.
Namespace DEEPEX2014
Public Class PlotterQuad


    ''' <summary>
    ''' Corners in the order used everywhere in the class: index 0 is Nodei, 1 is nodej, 2 is nodek
    ''' and 3 is nodel, matching shape functions N1 to N4 at natural coordinates (-1,-1), (1,-1),
    ''' (1,1) and (-1,1).
    ''' </summary>
    Public Nodei As MeshNode
    Public nodej As MeshNode
    Public nodek As MeshNode
    Public nodel As MeshNode

    ''' <summary>
    ''' Each result array holds one value per corner (or per sample point before extrapolation), at
    ''' indexes 0 to 3 in corner order i, j, k, l. extrapolateToNodes and allocateStressesandRotate
    ''' rewrite the S, M and Q arrays in place.
    ''' </summary>
    Public S11g(3) As Double
    Public S22g(3) As Double
    Public S12g(3) As Double
    Public M11g(3) As Double
    Public M22g(3) As Double
    Public M12g(3) As Double
    Public Q1g(3) As Double
    Public Q2g(3) As Double
    ''' <summary>
    ''' The plots and GetValuesAtPointDz/Reaction read Dx, Dy, Dz and Rec directly as corner values,
    ''' and neither extrapolateToNodes nor allocateStressesandRotate changes them.
    ''' </summary>
    Public Dx(3) As Double
    Public Dy(3) As Double
    Public Dz(3) As Double
    Public Rec(3) As Double

    Public Rx(3) As Double
    Public Ry(3) As Double
    Public Rz(3) As Double

    ''' <summary>
    ''' The constructor sets a1..a4 and b1..b4 so that x = a1 + a2*xi + a3*eta + a4*xi*eta and y =
    ''' b1 + b2*xi + b3*eta + b4*xi*eta, which is the expansion of the four bilinear shape
    ''' functions; every point lookup reads these coefficients.
    ''' </summary>
    Public a1, b1, c1, d1 As Double
    Public a2, b2, c2, d2 As Double
    Public a3, b3, c3, d3 As Double
    Public a4, b4, c4, d4 As Double

    ''' <summary>
    ''' The parameters are untyped, so coordinates are converted when they are passed to MeshNode.
    ''' The a and b coefficients are computed only here, so later changes to node coordinates reach
    ''' getxiso and the plots but not the point lookups.
    ''' </summary>
    Public Sub New(idi, xi, yi, idj, xj, yj, idk, xk, yk, idl, xl, yl)
        ' Each corner is built as a new MeshNode with a fourth argument of 0; only x and y are
        ' read afterwards.
        Nodei = New MeshNode(idi, xi, yi, 0)
        nodej = New MeshNode(idj, xj, yj, 0)
        nodek = New MeshNode(idk, xk, yk, 0)
        nodel = New MeshNode(idl, xl, yl, 0)
        'Calculating the shape function coefficients
        Dim xii, xjj, xkk, xll, yii, yjj, ykk, yll As Double

        xii = Nodei.x : yii = Nodei.y
        xjj = nodej.x : yjj = nodej.y
        xkk = nodek.x : ykk = nodek.y
        xll = nodel.x : yll = nodel.y

        ' a1 is the mean corner x, a2 = ((xj - xi) + (xk - xl)) / 4 and a3 = ((xl - xi) + (xk -
        ' xj)) / 4, and a4 is the twist term, which is zero for a parallelogram. For corners
        ' (0,0), (2,0), (2,1), (0,1) this gives a1 = 1, a2 = 1, a3 = 0 and a4 = 0, so x = 1 + xi,
        ' which is 0 at xi = -1 and 2 at xi = 1.
        a1 = 1 / 4 * xii + 1 / 4 * xjj + 1 / 4 * xkk + 1 / 4 * xll
        a2 = -1 / 4 * xii + 1 / 4 * xjj + 1 / 4 * xkk - 1 / 4 * xll
        a3 = -1 / 4 * xii - 1 / 4 * xjj + 1 / 4 * xkk + 1 / 4 * xll
        a4 = 1 / 4 * xii - 1 / 4 * xjj + 1 / 4 * xkk - 1 / 4 * xll

        ' Same pattern for y. For the 2-by-1 rectangle above, b1 = 0.5, b2 = 0, b3 = 0.5 and b4 =
        ' 0, so y = 0.5 + 0.5*eta.
        b1 = 1 / 4 * yii + 1 / 4 * yjj + 1 / 4 * ykk + 1 / 4 * yll
        b2 = -1 / 4 * yii + 1 / 4 * yjj + 1 / 4 * ykk - 1 / 4 * yll
        b3 = -1 / 4 * yii - 1 / 4 * yjj + 1 / 4 * ykk + 1 / 4 * yll
        b4 = 1 / 4 * yii - 1 / 4 * yjj + 1 / 4 * ykk - 1 / 4 * yll
    End Sub

    ''' <summary>
    ''' Converts the moment, in-plane and shear arrays from sample-point values to corner values.
    ''' Each call touches only its own array, so their order here does not matter. Calling
    ''' extrapolateToNodes a second time extrapolates the already extrapolated values again.
    ''' </summary>
    Sub extrapolateToNodes()

        extrapolateM11()
        extrapolateM22()
        extrapolateM12()

        extrapolateS11()
        extrapolateS22()
        extrapolateS12()

        extrapolateQ1()
        extrapolateQ2()

    End Sub

    ''' <summary>
    ''' Applies a fixed 4-by-4 weight matrix. Each corner gets 1.866025405 times its own sample
    ''' value, -0.5 times each neighbouring sample (indexes differing by one modulo 4) and
    ''' 0.133974596 times the opposite one (0 with 2, 1 with 3).
    ''' </summary>
    Sub extrapolateM11()
        ' The inputs are copied first because each M11g entry is overwritten while the rows after
        ' it still need the original values.
        Dim extra(3) As Double
        extra(0) = M11g(0)
        extra(1) = M11g(1)
        extra(2) = M11g(2)
        extra(3) = M11g(3)

        ' Each row of weights sums to 1.000000001, so a uniform field is kept to within rounding:
        ' samples 10, 10, 10, 10 give about 10 at every corner. Samples 1, 0, 0, 0 give
        ' 1.866025405, -0.5, 0.133974596 and -0.5.
        M11g(0) = 1.866025405 * extra(0) - 0.5 * extra(1) + 0.133974596 * extra(2) - 0.5 * extra(3)
        M11g(1) = -0.5 * extra(0) + 1.866025405 * extra(1) - 0.5 * extra(2) + 0.133974596 * extra(3)
        M11g(2) = 0.133974596 * extra(0) - 0.5 * extra(1) + 1.866025405 * extra(2) - 0.5 * extra(3)
        M11g(3) = -0.5 * extra(0) + 0.133974596 * extra(1) - 0.5 * extra(2) + 1.866025405 * extra(3)
    End Sub
    ''' <summary>
    ''' Same copy-then-weight step as extrapolateM11, applied to M12g.
    ''' </summary>
    Sub extrapolateM12()
        Dim extra(3) As Double
        extra(0) = M12g(0)
        extra(1) = M12g(1)
        extra(2) = M12g(2)
        extra(3) = M12g(3)

        M12g(0) = 1.866025405 * extra(0) - 0.5 * extra(1) + 0.133974596 * extra(2) - 0.5 * extra(3)
        M12g(1) = -0.5 * extra(0) + 1.866025405 * extra(1) - 0.5 * extra(2) + 0.133974596 * extra(3)
        M12g(2) = 0.133974596 * extra(0) - 0.5 * extra(1) + 1.866025405 * extra(2) - 0.5 * extra(3)
        M12g(3) = -0.5 * extra(0) + 0.133974596 * extra(1) - 0.5 * extra(2) + 1.866025405 * extra(3)
    End Sub

    ''' <summary>
    ''' Same copy-then-weight step as extrapolateM11, applied to M22g.
    ''' </summary>
    Sub extrapolateM22()
        Dim extra(3) As Double
        extra(0) = M22g(0)
        extra(1) = M22g(1)
        extra(2) = M22g(2)
        extra(3) = M22g(3)

        M22g(0) = 1.866025405 * extra(0) - 0.5 * extra(1) + 0.133974596 * extra(2) - 0.5 * extra(3)
        M22g(1) = -0.5 * extra(0) + 1.866025405 * extra(1) - 0.5 * extra(2) + 0.133974596 * extra(3)
        M22g(2) = 0.133974596 * extra(0) - 0.5 * extra(1) + 1.866025405 * extra(2) - 0.5 * extra(3)
        M22g(3) = -0.5 * extra(0) + 0.133974596 * extra(1) - 0.5 * extra(2) + 1.866025405 * extra(3)
    End Sub

    ''' <summary>
    ''' Same copy-then-weight step, applied to S11g.
    ''' </summary>
    Sub extrapolateS11()
        Dim extra(3) As Double
        extra(0) = S11g(0)
        extra(1) = S11g(1)
        extra(2) = S11g(2)
        extra(3) = S11g(3)

        S11g(0) = 1.866025405 * extra(0) - 0.5 * extra(1) + 0.133974596 * extra(2) - 0.5 * extra(3)
        S11g(1) = -0.5 * extra(0) + 1.866025405 * extra(1) - 0.5 * extra(2) + 0.133974596 * extra(3)
        S11g(2) = 0.133974596 * extra(0) - 0.5 * extra(1) + 1.866025405 * extra(2) - 0.5 * extra(3)
        S11g(3) = -0.5 * extra(0) + 0.133974596 * extra(1) - 0.5 * extra(2) + 1.866025405 * extra(3)
    End Sub
    ''' <summary>
    ''' Same copy-then-weight step, applied to S12g.
    ''' </summary>
    Sub extrapolateS12()
        Dim extra(3) As Double
        extra(0) = S12g(0)
        extra(1) = S12g(1)
        extra(2) = S12g(2)
        extra(3) = S12g(3)

        S12g(0) = 1.866025405 * extra(0) - 0.5 * extra(1) + 0.133974596 * extra(2) - 0.5 * extra(3)
        S12g(1) = -0.5 * extra(0) + 1.866025405 * extra(1) - 0.5 * extra(2) + 0.133974596 * extra(3)
        S12g(2) = 0.133974596 * extra(0) - 0.5 * extra(1) + 1.866025405 * extra(2) - 0.5 * extra(3)
        S12g(3) = -0.5 * extra(0) + 0.133974596 * extra(1) - 0.5 * extra(2) + 1.866025405 * extra(3)
    End Sub

    ''' <summary>
    ''' Same copy-then-weight step, applied to S22g.
    ''' </summary>
    Sub extrapolateS22()
        Dim extra(3) As Double
        extra(0) = S22g(0)
        extra(1) = S22g(1)
        extra(2) = S22g(2)
        extra(3) = S22g(3)

        S22g(0) = 1.866025405 * extra(0) - 0.5 * extra(1) + 0.133974596 * extra(2) - 0.5 * extra(3)
        S22g(1) = -0.5 * extra(0) + 1.866025405 * extra(1) - 0.5 * extra(2) + 0.133974596 * extra(3)
        S22g(2) = 0.133974596 * extra(0) - 0.5 * extra(1) + 1.866025405 * extra(2) - 0.5 * extra(3)
        S22g(3) = -0.5 * extra(0) + 0.133974596 * extra(1) - 0.5 * extra(2) + 1.866025405 * extra(3)
    End Sub

    ''' <summary>
    ''' Same copy-then-weight step, applied to Q1g.
    ''' </summary>
    Sub extrapolateQ1()
        Dim extra(3) As Double
        extra(0) = Q1g(0)
        extra(1) = Q1g(1)
        extra(2) = Q1g(2)
        extra(3) = Q1g(3)

        Q1g(0) = 1.866025405 * extra(0) - 0.5 * extra(1) + 0.133974596 * extra(2) - 0.5 * extra(3)
        Q1g(1) = -0.5 * extra(0) + 1.866025405 * extra(1) - 0.5 * extra(2) + 0.133974596 * extra(3)
        Q1g(2) = 0.133974596 * extra(0) - 0.5 * extra(1) + 1.866025405 * extra(2) - 0.5 * extra(3)
        Q1g(3) = -0.5 * extra(0) + 0.133974596 * extra(1) - 0.5 * extra(2) + 1.866025405 * extra(3)
    End Sub
    ''' <summary>
    ''' Same copy-then-weight step, applied to Q2g.
    ''' </summary>
    Sub extrapolateQ2()
        Dim extra(3) As Double
        extra(0) = Q2g(0)
        extra(1) = Q2g(1)
        extra(2) = Q2g(2)
        extra(3) = Q2g(3)

        Q2g(0) = 1.866025405 * extra(0) - 0.5 * extra(1) + 0.133974596 * extra(2) - 0.5 * extra(3)
        Q2g(1) = -0.5 * extra(0) + 1.866025405 * extra(1) - 0.5 * extra(2) + 0.133974596 * extra(3)
        Q2g(2) = 0.133974596 * extra(0) - 0.5 * extra(1) + 1.866025405 * extra(2) - 0.5 * extra(3)
        Q2g(3) = -0.5 * extra(0) + 0.133974596 * extra(1) - 0.5 * extra(2) + 1.866025405 * extra(3)
    End Sub

    ''' <summary>
    ''' Returns True when (vx, vy) lies in triangle i-j-k or in triangle i-l-k, which splits the
    ''' quad along diagonal i-k; the two triangles cover the whole quad when that diagonal lies
    ''' inside it. The result is an untyped Object holding a Boolean.
    ''' </summary>
    Public Function PointInQuad(ByVal vx, ByVal vy)
        Dim A, B, c As Double
        'Calculations of the area co-ordinates of the point
        A = ((nodej.y - nodek.y) * (vx - nodek.x) + (nodek.x - nodej.x) * (vy - nodek.y)) / ((nodej.y - nodek.y) * (Nodei.x - nodek.x) + (nodek.x - nodej.x) * (Nodei.y - nodek.y))
        B = ((nodek.y - Nodei.y) * (vx - nodek.x) + (Nodei.x - nodek.x) * (vy - nodek.y)) / ((nodej.y - nodek.y) * (Nodei.x - nodek.x) + (nodek.x - nodej.x) * (Nodei.y - nodek.y))
        c = 1 - A - B
        ' Because the test uses >=, points on edges and corners count as inside. A degenerate
        ' triangle makes the denominator zero, so the weights become infinite or NaN, and NaN
        ' fails every comparison. For the unit square and the point (0.25, 0.75), B is -0.5 here,
        ' so the second triangle is tried.
        If A >= 0 And B >= 0 And c >= 0 Then
            Return True
        Else
            ' In the second triangle, i-l-k, A is the weight of i and B is the weight of l. For
            ' the unit square and (0.25, 0.75), the denominator is -1, A = 0.25, B = 0.5 and c =
            ' 0.25, all non-negative, so the result is True.
            A = ((nodel.y - nodek.y) * (vx - nodek.x) + (nodek.x - nodel.x) * (vy - nodek.y)) / ((nodel.y - nodek.y) * (Nodei.x - nodek.x) + (nodek.x - nodel.x) * (Nodei.y - nodek.y))
            B = ((nodek.y - Nodei.y) * (vx - nodek.x) + (Nodei.x - nodek.x) * (vy - nodek.y)) / ((nodel.y - nodek.y) * (Nodei.x - nodek.x) + (nodek.x - nodel.x) * (Nodei.y - nodek.y))
            c = 1 - A - B
            If A >= 0 And B >= 0 And c >= 0 Then
                Return True
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Finds the natural coordinates (xi, eta) of the global point by inverting the bilinear map
    ''' set up in the constructor, then blends the four M11g entries with the shape functions. No
    ''' inside check is made: points outside give extrapolated values or NaN, so a caller that wants
    ''' values only inside the quad must test PointInQuad itself.
    ''' </summary>
    Public Function GetValuesAtPointMxx(ByVal vx, ByVal vy)
        'Returns the interpolated value of Mxx at the point

        Dim xlc, ylc, ag, aeta, N1, N2, N3, N4, answer1, answer2 As Double

        'Need to calculate the x!,eta co-ordaint
        ag = a4 * b3 - a3 * b4
        ' Solving the x equation for xi and substituting into the y equation gives ag*eta^2 +
        ' aeta*eta + answer2 = 0. Only aeta and answer2 depend on the point, and ag depends on the
        ' shape alone.
        aeta = a4 * b1 - a1 * b4 + a2 * b3 - a3 * b2 + vx * b4 - vy * a4
        answer2 = a2 * b1 - a1 * b2 + vx * b2 - vy * a2

        ' The +Sqrt root is taken as eta. For corners (0,0), (2,0), (1,1), (0,1) and the point
        ' (0.75, 0.5), ag = -0.125, aeta = 0.375 and answer2 = 0, so eta = 0, and the other root,
        ' 3, lies outside the element. A negative discriminant makes Math.Sqrt return NaN, and the
        ' result is then NaN. When ag = 0 (a rectangle, say) the equation is linear and eta =
        ' -answer2 / aeta.
        answer1 = If(ag = 0, -answer2 / aeta, ((-aeta + Math.Sqrt(aeta ^ 2 - 4 * ag * answer2)) / (2 * ag)))
        ' xi comes back from x = a1 + a2*xi + a3*eta + a4*xi*eta. If a2 + a4*eta is zero, the
        ' division yields infinity or NaN, and so does the returned value.
        xlc = (vx - a1 - a3 * answer1) / (a2 + a4 * answer1)
        ylc = answer1

        ' 'calcualtion of shape functions, and interpolated value at Guass point
        N1 = (1 - xlc) * (1 - ylc) / 4
        N2 = (1 + xlc) * (1 - ylc) / 4
        N3 = (1 + xlc) * (1 + ylc) / 4
        N4 = (1 - xlc) * (1 + ylc) / 4

        ' Each M11g entry is weighted as the value at the matching corner, so this reflects corner
        ' results only after extrapolateToNodes has converted the sample values.
        Return N1 * M11g(0) + N2 * M11g(1) + N3 * M11g(2) + N4 * M11g(3)


    End Function
    ''' <summary>
    ''' Same inversion as GetValuesAtPointMxx, reading M22g. For the unit square (0,0), (1,0),
    ''' (1,1), (0,1) and the point (0.75, 0.25): ag = 0, aeta = 0.25, answer2 = 0.125, eta = -0.5
    ''' and xi = 0.5, so N1..N4 = 0.1875, 0.5625, 0.1875, 0.0625.
    ''' </summary>
    Public Function GetValuesAtPointMyy(ByVal vx, ByVal vy)
        'Returns the interpolated value of Myy at the point

        Dim xlc, ylc, ag, aeta, N1, N2, N3, N4, answer1, answer2 As Double

        'Need to calculate the x!,eta co-ordaint
        ag = a4 * b3 - a3 * b4
        aeta = a4 * b1 - a1 * b4 + a2 * b3 - a3 * b2 + vx * b4 - vy * a4
        answer2 = a2 * b1 - a1 * b2 + vx * b2 - vy * a2

        answer1 = If(ag = 0, -answer2 / aeta, ((-aeta + Math.Sqrt(aeta ^ 2 - 4 * ag * answer2)) / (2 * ag)))
        xlc = (vx - a1 - a3 * answer1) / (a2 + a4 * answer1)
        ylc = answer1

        ' 'calcualtion of shape functions, and interpolated value at Guass point
        N1 = (1 - xlc) * (1 - ylc) / 4
        N2 = (1 + xlc) * (1 - ylc) / 4
        N3 = (1 + xlc) * (1 + ylc) / 4
        N4 = (1 - xlc) * (1 + ylc) / 4

        Return N1 * M22g(0) + N2 * M22g(1) + N3 * M22g(2) + N4 * M22g(3)


    End Function
    ''' <summary>
    ''' Same inversion and shape-function blend, reading Q1g.
    ''' </summary>
    Public Function GetValuesAtPointqx(ByVal vx, ByVal vy)
        'Returns the interpolated value of qx at the point

        Dim xlc, ylc, ag, aeta, N1, N2, N3, N4, answer1, answer2 As Double

        'Need to calculate the x!,eta co-ordaint
        ag = a4 * b3 - a3 * b4
        aeta = a4 * b1 - a1 * b4 + a2 * b3 - a3 * b2 + vx * b4 - vy * a4
        answer2 = a2 * b1 - a1 * b2 + vx * b2 - vy * a2

        answer1 = If(ag = 0, -answer2 / aeta, ((-aeta + Math.Sqrt(aeta ^ 2 - 4 * ag * answer2)) / (2 * ag)))
        xlc = (vx - a1 - a3 * answer1) / (a2 + a4 * answer1)
        ylc = answer1

        ' 'calcualtion of shape functions, and interpolated value at Guass point
        N1 = (1 - xlc) * (1 - ylc) / 4
        N2 = (1 + xlc) * (1 - ylc) / 4
        N3 = (1 + xlc) * (1 + ylc) / 4
        N4 = (1 - xlc) * (1 + ylc) / 4

        Return N1 * Q1g(0) + N2 * Q1g(1) + N3 * Q1g(2) + N4 * Q1g(3)


    End Function
    ''' <summary>
    ''' Same inversion and shape-function blend, reading Q2g.
    ''' </summary>
    Public Function GetValuesAtPointqy(ByVal vx, ByVal vy)
        'Returns the interpolated value of qy at the point

        Dim xlc, ylc, ag, aeta, N1, N2, N3, N4, answer1, answer2 As Double

        'Need to calculate the x!,eta co-ordaint
        ag = a4 * b3 - a3 * b4
        aeta = a4 * b1 - a1 * b4 + a2 * b3 - a3 * b2 + vx * b4 - vy * a4
        answer2 = a2 * b1 - a1 * b2 + vx * b2 - vy * a2

        answer1 = If(ag = 0, -answer2 / aeta, ((-aeta + Math.Sqrt(aeta ^ 2 - 4 * ag * answer2)) / (2 * ag)))
        xlc = (vx - a1 - a3 * answer1) / (a2 + a4 * answer1)
        ylc = answer1

        ' 'calcualtion of shape functions, and interpolated value at Guass point
        N1 = (1 - xlc) * (1 - ylc) / 4
        N2 = (1 + xlc) * (1 - ylc) / 4
        N3 = (1 + xlc) * (1 + ylc) / 4
        N4 = (1 - xlc) * (1 + ylc) / 4

        Return N1 * Q2g(0) + N2 * Q2g(1) + N3 * Q2g(2) + N4 * Q2g(3)


    End Function
    ''' <summary>
    ''' Same inversion and blend, reading Dz, whose entries are used as corner values without any
    ''' extrapolation step.
    ''' </summary>
    Public Function GetValuesAtPointDz(ByVal vx, ByVal vy)
        'Returns the interpolated value of Dz at the point

        Dim xlc, ylc, ag, aeta, N1, N2, N3, N4, answer1, answer2 As Double

        'Need to calculate the x!,eta co-ordaint
        ag = a4 * b3 - a3 * b4
        aeta = a4 * b1 - a1 * b4 + a2 * b3 - a3 * b2 + vx * b4 - vy * a4
        answer2 = a2 * b1 - a1 * b2 + vx * b2 - vy * a2

        answer1 = If(ag = 0, -answer2 / aeta, ((-aeta + Math.Sqrt(aeta ^ 2 - 4 * ag * answer2)) / (2 * ag)))
        xlc = (vx - a1 - a3 * answer1) / (a2 + a4 * answer1)
        ylc = answer1

        ' 'calcualtion of shape functions, and interpolated value at Guass point
        N1 = (1 - xlc) * (1 - ylc) / 4
        N2 = (1 + xlc) * (1 - ylc) / 4
        N3 = (1 + xlc) * (1 + ylc) / 4
        N4 = (1 - xlc) * (1 + ylc) / 4

        Return N1 * Dz(0) + N2 * Dz(1) + N3 * Dz(2) + N4 * Dz(3)


    End Function
    ''' <summary>
    ''' Same inversion and blend, reading Rec as stored.
    ''' </summary>
    Public Function GetValuesAtPointReaction(ByVal vx, ByVal vy)
        'Returns the interpolated value of the reaction at the point

        Dim xlc, ylc, ag, aeta, N1, N2, N3, N4, answer1, answer2 As Double

        'Need to calculate the x!,eta co-ordaint
        ag = a4 * b3 - a3 * b4
        aeta = a4 * b1 - a1 * b4 + a2 * b3 - a3 * b2 + vx * b4 - vy * a4
        answer2 = a2 * b1 - a1 * b2 + vx * b2 - vy * a2

        answer1 = If(ag = 0, -answer2 / aeta, ((-aeta + Math.Sqrt(aeta ^ 2 - 4 * ag * answer2)) / (2 * ag)))
        xlc = (vx - a1 - a3 * answer1) / (a2 + a4 * answer1)
        ylc = answer1

        ' 'calcualtion of shape functions, and interpolated value at Guass point
        N1 = (1 - xlc) * (1 - ylc) / 4
        N2 = (1 + xlc) * (1 - ylc) / 4
        N3 = (1 + xlc) * (1 + ylc) / 4
        N4 = (1 - xlc) * (1 + ylc) / 4

        Return N1 * Rec(0) + N2 * Rec(1) + N3 * Rec(2) + N4 * Rec(3)


    End Function
    ''' <summary>
    ''' Returns the global x of entry i of the fixed natural-coordinate table xo/yo by evaluating
    ''' the shape functions there. It reads the node coordinates directly rather than the a
    ''' coefficients.
    ''' </summary>
    Public Function getxiso(ByVal i)

        Dim xo, yo
        xo = {-0.577350269, 0.577350269, 0.577350269, -0.577350269}
        yo = {-0.577350269, -0.577350269, 0.577350269, 0.577350269}

        Dim xlc, ylc As Double, N1, N2, N3, N4

        ' i must be 0 to 3, because any other index throws when xo or yo is read. The signs in the
        ' table follow the corner order, so in natural coordinates entry 0 lies toward corner i
        ' and entry 2 toward corner k.
        xlc = xo(i) : ylc = yo(i)
        N1 = (1 - xlc) * (1 - ylc) / 4
        N2 = (1 + xlc) * (1 - ylc) / 4
        N3 = (1 + xlc) * (1 + ylc) / 4
        N4 = (1 - xlc) * (1 + ylc) / 4

        ' For corners (0,0), (2,0), (2,1), (0,1), getxiso(0) = 1 - 0.577350269 = 0.422649731.
        Return N1 * Nodei.x + N2 * nodej.x + N3 * nodek.x + N4 * nodel.x

    End Function

    ''' <summary>
    ''' Same as getxiso but blends the corner y values. For the 2-by-1 rectangle, getyiso(0) = 0.5 -
    ''' 0.5 * 0.577350269 = 0.2113248655.
    ''' </summary>
    Public Function getyiso(ByVal i)

        Dim xo, yo
        xo = {-0.577350269, 0.577350269, 0.577350269, -0.577350269}
        yo = {-0.577350269, -0.577350269, 0.577350269, 0.577350269}

        Dim xlc, ylc As Double, N1, N2, N3, N4

        xlc = xo(i) : ylc = yo(i)
        N1 = (1 - xlc) * (1 - ylc) / 4
        N2 = (1 + xlc) * (1 - ylc) / 4
        N3 = (1 + xlc) * (1 + ylc) / 4
        N4 = (1 - xlc) * (1 + ylc) / 4

        Return N1 * Nodei.y + N2 * nodej.y + N3 * nodek.y + N4 * nodel.y

    End Function


    ''' <summary>
    ''' Uses one angle for the whole quad and rewrites the S, Q and M arrays in place for all four
    ''' entries, so running it twice rotates them twice. Dx, Dy, Dz and Rec are not touched.
    ''' </summary>
    Sub allocateStressesandRotate()
        'This sub takes the stresses at the corners of the Quad and rotates them
        'about the z axis so that the quad's local x! axis lies along the direction
        'from the midpoint of side l-i to the midpoint of side j-k.

        Dim xo, yo
        xo = {-0.577350269, 0.577350269, 0.577350269, -0.577350269}
        yo = {-0.577350269, -0.577350269, 0.577350269, 0.577350269}

        Dim nx, ny, AGA, temp
        Dim theta As Double
        Dim i As Integer
        Dim Ply(,) As Double
        Dim KG(,) As Double
        Dim lamda(,) As Double

        'calculate the angle between XL and X here-
        nx = nodek.x + nodej.x - nodel.x - Nodei.x
        ny = nodek.y + nodej.y - nodel.y - Nodei.y
        nx = nx / Math.Sqrt(nx ^ 2 + ny ^ 2)
        ny = ny / Math.Sqrt(nx ^ 2 + ny ^ 2)
        ' theta takes its size from Acos(nx), which lies in 0..pi, and its sign from ny, so it
        ' spans -pi..pi. For corners i(0,0), j(0,2), k(-2,2), l(-2,0): nx = 0 and ny = 4, which
        ' become nx = 0 and ny = 1, giving theta = pi/2.
        theta = If(ny < 0, -1, 1) * Math.Acos(nx)

        'populate the transformation matrix lamda
        ReDim lamda(2, 1)
        lamda(1, 1) = nx
        lamda(2, 1) = ny

        'transformation matrices
        ReDim KG(3, 3)
        KG(1, 1) = Math.Cos(theta)
        KG(1, 2) = -Math.Sin(theta)
        KG(2, 1) = Math.Sin(theta)
        KG(2, 2) = Math.Cos(theta)
        KG(3, 3) = 1


        ' Each of the four entries uses the same KG, since theta is computed once for the whole
        ' quad.
        For i = 0 To 3 Step 1

            'temp arrays
            ReDim Ply(3, 3)
            Ply(1, 1) = S11g(i)
            Ply(2, 2) = S22g(i)
            Ply(1, 2) = S12g(i)
            Ply(2, 1) = S12g(i)
            Ply(1, 3) = Q1g(i)
            Ply(2, 3) = Q2g(i)

            'calcultion of stresses
            AGA = multiplyMatrix(multiplyMatrix(KG, Ply), TransposeMatrix(KG))

            'calcultion of moments
            Ply(1, 1) = M11g(i)
            Ply(2, 2) = M22g(i)
            Ply(1, 2) = M12g(i)
            Ply(2, 1) = M12g(i)
            ' Column 3 still holds Q1g(i) and Q2g(i) from the stress pass; it must be cleared, or
            ' those shear values would enter the rotated moments.
            Ply(1, 3) = 0
            Ply(2, 3) = 0
            temp = multiplyMatrix(multiplyMatrix(KG, Ply), TransposeMatrix(KG))


            'allocation of the actual stresses
            S11g(i) = AGA(1, 1)
            S22g(i) = AGA(2, 2)
            S12g(i) = AGA(1, 2)
            Q1g(i) = AGA(1, 3)
            Q2g(i) = AGA(2, 3)

            'allocation of the actual moments
            M11g(i) = temp(1, 1)
            M22g(i) = temp(2, 2)
            M12g(i) = temp(1, 2)

        Next

        'allocation of displacement variables
        'Not yet becuae we are currently only process stresses

    End Sub

    'Subroutines to plot the result
    Sub PlotOriginal(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g)
        ' Maps model to screen with X = Myxo + (x - Myg.Xmin) * Sclp and Y = Myyo + (Myg.Ymax - y)
        ' * Sclp, which flips y because screen Y grows downward. With Xmin = 0, Ymax = 10, Sclp =
        ' 20 and both offsets 5, a node at (2, 3) lands at (45, 145). Myg is late-bound and must
        ' expose Xmin and Ymax.
        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        ' AddLines joins the four corners in the order i, j, k, l, and CloseFigure adds the edge
        ' from l back to i.
        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()
        ' Draws the outline only, with the fixed black pen; the path is not filled.
        g.DrawPath(System.Drawing.Pens.Black, p)


    End Sub

    ''' <summary>
    ''' Uses the same mapping, but each corner is moved by scale times its Dx and Dy. Dy is
    ''' subtracted in the screen Y term because of the flip: with scale 100 and Dy = 0.01, a corner
    ''' moves up one model unit, which is Sclp pixels.
    ''' </summary>
    Sub PlotDeformedMesh(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal scale)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x + scale * Dx(0) - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y - scale * Dy(0)) * Sclp
        pts(1).X = Myxo + (nodej.x + scale * Dx(1) - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y - scale * Dy(1)) * Sclp
        pts(2).X = Myxo + (nodek.x + scale * Dx(2) - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y - scale * Dy(2)) * Sclp
        pts(3).X = Myxo + (nodel.x + scale * Dx(3) - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y - scale * Dy(3)) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()
        ' Drawn in SlateGray, unlike the black outline from PlotOriginal.
        g.DrawPath(System.Drawing.Pens.SlateGray, p)


    End Sub
    ''' <summary>
    ''' Fills the quad with a gradient of the Dx corner values between dxmin and dxmax, and draws no
    ''' outline of its own.
    ''' </summary>
    Sub PlotDx(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal dxmin, ByVal dxmax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        ' Any exception while building the brush, choosing colours or filling is caught and
        ' ignored, so the quad is left unfilled and the failure does not reach the caller.
        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            ' SurroundColors are matched to the path points in order, so b(0) to b(3) must follow
            ' the corner order used for pts.
            b(0) = Coloring.getColor(Dx(0), dxmin, dxmax, False)
            b(1) = Coloring.getColor(Dx(1), dxmin, dxmax, False)
            b(2) = Coloring.getColor(Dx(2), dxmin, dxmax, False)
            b(3) = Coloring.getColor(Dx(3), dxmin, dxmax, False)

            ' The centre colour uses the plain average of the four values; corner values 0, 0, 4,
            ' 4 give the colour for 2.
            pgb.CenterColor = Coloring.getColor((Dx(0) + Dx(1) + Dx(2) + Dx(3)) / 4, dxmin, dxmax, False)

            pgb.SurroundColors = b
            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        ' The path is disposed whether or not the fill succeeded, since this line sits outside the
        ' Try.
        p.Dispose()

    End Sub
    ''' <summary>
    ''' Same gradient fill as PlotDx, coloured by Dy between dymin and dymax.
    ''' </summary>
    Sub PlotDy(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal dymin, ByVal dymax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(Dy(0), dymin, dymax, False)
            b(1) = Coloring.getColor(Dy(1), dymin, dymax, False)
            b(2) = Coloring.getColor(Dy(2), dymin, dymax, False)
            b(3) = Coloring.getColor(Dy(3), dymin, dymax, False)

            pgb.CenterColor = Coloring.getColor((Dy(0) + Dy(1) + Dy(2) + Dy(3)) / 4, dymin, dymax, False)

            pgb.SurroundColors = b
            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub
    ''' <summary>
    ''' Same gradient fill for Dz, but Coloring.getColor gets True as its last argument, where every
    ''' other plot in this class passes False.
    ''' </summary>
    Sub PlotDz(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal dzmin, ByVal dzmax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(Dz(0), dzmin, dzmax, True)
            b(1) = Coloring.getColor(Dz(1), dzmin, dzmax, True)
            b(2) = Coloring.getColor(Dz(2), dzmin, dzmax, True)
            b(3) = Coloring.getColor(Dz(3), dzmin, dzmax, True)

            pgb.CenterColor = Coloring.getColor((Dz(0) + Dz(1) + Dz(2) + Dz(3)) / 4, dzmin, dzmax, True)

            pgb.SurroundColors = b
            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub
    ''' <summary>
    ''' Gradient fill by S11g. The per-vertex colours treat each entry as the value at its corner,
    ''' so the entries are corner values only after extrapolateToNodes, and they are rotated values
    ''' if allocateStressesandRotate has run.
    ''' </summary>
    Sub PlotS11(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal S11min, ByVal S11max)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(S11g(0), S11min, S11max, False)
            b(1) = Coloring.getColor(S11g(1), S11min, S11max, False)
            b(2) = Coloring.getColor(S11g(2), S11min, S11max, False)
            b(3) = Coloring.getColor(S11g(3), S11min, S11max, False)

            pgb.CenterColor = Coloring.getColor((S11g(0) + S11g(1) + S11g(2) + S11g(3)) / 4, S11min, S11max, False)

            pgb.SurroundColors = b

            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub
    ''' <summary>
    ''' Same gradient fill, coloured by S22g between Smin and Smax.
    ''' </summary>
    Sub PlotS22(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal Smin, ByVal Smax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(S22g(0), Smin, Smax, False)
            b(1) = Coloring.getColor(S22g(1), Smin, Smax, False)
            b(2) = Coloring.getColor(S22g(2), Smin, Smax, False)
            b(3) = Coloring.getColor(S22g(3), Smin, Smax, False)

            pgb.CenterColor = Coloring.getColor((S22g(0) + S22g(1) + S22g(2) + S22g(3)) / 4, Smin, Smax, False)

            pgb.SurroundColors = b
            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub
    ''' <summary>
    ''' Same gradient fill, coloured by S12g between Smin and Smax.
    ''' </summary>
    Sub PlotS12(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal Smin, ByVal Smax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(S12g(0), Smin, Smax, False)
            b(1) = Coloring.getColor(S12g(1), Smin, Smax, False)
            b(2) = Coloring.getColor(S12g(2), Smin, Smax, False)
            b(3) = Coloring.getColor(S12g(3), Smin, Smax, False)

            pgb.CenterColor = Coloring.getColor((S12g(0) + S12g(1) + S12g(2) + S12g(3)) / 4, Smin, Smax, False)

            pgb.SurroundColors = b
            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub

    ''' <summary>
    ''' Same gradient fill, coloured by M11g between Smin and Smax.
    ''' </summary>
    Sub Plotm11(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal Smin, ByVal Smax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(M11g(0), Smin, Smax, False)
            b(1) = Coloring.getColor(M11g(1), Smin, Smax, False)
            b(2) = Coloring.getColor(M11g(2), Smin, Smax, False)
            b(3) = Coloring.getColor(M11g(3), Smin, Smax, False)

            pgb.CenterColor = Coloring.getColor((M11g(0) + M11g(1) + M11g(2) + M11g(3)) / 4, Smin, Smax, False)

            pgb.SurroundColors = b

            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub
    ''' <summary>
    ''' Same gradient fill, coloured by M22g between Smin and Smax.
    ''' </summary>
    Sub Plotm22(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal Smin, ByVal Smax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(M22g(0), Smin, Smax, False)
            b(1) = Coloring.getColor(M22g(1), Smin, Smax, False)
            b(2) = Coloring.getColor(M22g(2), Smin, Smax, False)
            b(3) = Coloring.getColor(M22g(3), Smin, Smax, False)

            pgb.CenterColor = Coloring.getColor((M22g(0) + M22g(1) + M22g(2) + M22g(3)) / 4, Smin, Smax, False)

            pgb.SurroundColors = b

            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub
    ''' <summary>
    ''' Same gradient fill, coloured by M12g between Smin and Smax.
    ''' </summary>
    Sub Plotm12(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal Smin, ByVal Smax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(M12g(0), Smin, Smax, False)
            b(1) = Coloring.getColor(M12g(1), Smin, Smax, False)
            b(2) = Coloring.getColor(M12g(2), Smin, Smax, False)
            b(3) = Coloring.getColor(M12g(3), Smin, Smax, False)

            pgb.CenterColor = Coloring.getColor((M12g(0) + M12g(1) + M12g(2) + M12g(3)) / 4, Smin, Smax, False)

            pgb.SurroundColors = b

            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub

    ''' <summary>
    ''' Same gradient fill, coloured by Q1g between Smin and Smax.
    ''' </summary>
    Sub PlotQ1(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal Smin, ByVal Smax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(Q1g(0), Smin, Smax, False)
            b(1) = Coloring.getColor(Q1g(1), Smin, Smax, False)
            b(2) = Coloring.getColor(Q1g(2), Smin, Smax, False)
            b(3) = Coloring.getColor(Q1g(3), Smin, Smax, False)

            pgb.CenterColor = Coloring.getColor((Q1g(0) + Q1g(1) + Q1g(2) + Q1g(3)) / 4, Smin, Smax, False)

            pgb.SurroundColors = b

            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub
    ''' <summary>
    ''' Same gradient fill, coloured by Q2g between Smin and Smax.
    ''' </summary>
    Sub PlotQ2(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal Smin, ByVal Smax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(Q2g(0), Smin, Smax, False)
            b(1) = Coloring.getColor(Q2g(1), Smin, Smax, False)
            b(2) = Coloring.getColor(Q2g(2), Smin, Smax, False)
            b(3) = Coloring.getColor(Q2g(3), Smin, Smax, False)

            pgb.CenterColor = Coloring.getColor((Q2g(0) + Q2g(1) + Q2g(2) + Q2g(3)) / 4, Smin, Smax, False)

            pgb.SurroundColors = b
            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub

    ''' <summary>
    ''' Gradient fill by Rec between recmin and recmax; Rec is used as stored, with no extrapolation
    ''' or rotation.
    ''' </summary>
    Sub PlotRec(ByVal Myxo, ByVal Myyo, ByVal Myg, ByVal Sclp, ByVal g, ByVal recmin, ByVal recmax)

        Dim pts(3) As Point
        pts(0).X = Myxo + (Nodei.x - Myg.Xmin) * Sclp
        pts(0).Y = Myyo + (Myg.Ymax - Nodei.y) * Sclp
        pts(1).X = Myxo + (nodej.x - Myg.Xmin) * Sclp
        pts(1).Y = Myyo + (Myg.Ymax - nodej.y) * Sclp
        pts(2).X = Myxo + (nodek.x - Myg.Xmin) * Sclp
        pts(2).Y = Myyo + (Myg.Ymax - nodek.y) * Sclp
        pts(3).X = Myxo + (nodel.x - Myg.Xmin) * Sclp
        pts(3).Y = Myyo + (Myg.Ymax - nodel.y) * Sclp

        Dim p As New System.Drawing.Drawing2D.GraphicsPath

        p.AddLines(pts)
        p.CloseFigure()

        Try
            Dim pgb As New System.Drawing.Drawing2D.PathGradientBrush(p)
            Dim b(3) As System.Drawing.Color

            b(0) = Coloring.getColor(Rec(0), recmin, recmax, False)
            b(1) = Coloring.getColor(Rec(1), recmin, recmax, False)
            b(2) = Coloring.getColor(Rec(2), recmin, recmax, False)
            b(3) = Coloring.getColor(Rec(3), recmin, recmax, False)

            pgb.CenterColor = Coloring.getColor((Rec(0) + Rec(1) + Rec(2) + Rec(3)) / 4, recmin, recmax, False)

            pgb.SurroundColors = b
            g.FillPath(pgb, p)
            pgb.Dispose()
        Catch e As Exception
        End Try
        p.Dispose()

    End Sub

End Class
End Namespace
