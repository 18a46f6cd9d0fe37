' Post-processing helpers for a 2D finite-element model: a one-dimensional linear interpolator, a
' per-triangle result record, a wall result container and a beam element that writes itself as
' text commands. ResultTriangle keeps each field in four-slot arrays. Slots 0 to 2 start as
' Gauss-point values and slot 3 receives their average. The extrapolate methods turn slots 0 to 2
' into node values, and the GetValuesAtPoint family then blends them with the barycentric weights
' of nodes i, j and k. PointInTriangle uses those same weights to test whether a query point lies
' in the triangle.
Imports TriangleNet.Geometry
Namespace DEEPEX2014
''' <summary>
''' This functions returns YO (list of double) at Values XCOR (list of double) from a list XO (list of double)  and YO (list) by linear interpolation
''' </summary>
''' <param name="xo">List of x coordinates</param>
''' <param name="yo">List of y coordinates</param>
''' <param name="xcor">x coordinate where to evaluate the yo</param>
''' <returns></returns>
''' <remarks></remarks>
Module Interpolation

    ''' <summary>
    ''' Declared without a return type, so the caller receives the List(Of Double) as Object. For
    ''' each xcor value it scans consecutive xo pairs and stops at the first bracketing segment, so
    ''' a value equal to an interior node uses the earlier segment.
    ''' </summary>
    Public Function LinearInterpolation( _
    ByVal xo As List(Of Double), ByVal yo As List(Of Double), ByVal xcor As List(Of Double))
        Dim index As Integer                                    ' CREATION DES VARIABLES
        Dim index2 As Integer
        Dim yint As New List(Of Double)                              ' yint recoit la liste des valeurs interpolées
        For index = 0 To xcor.Count - 1
            ' The bracket test treats xo(index2) as the upper end and xo(index2 + 1) as the lower
            ' end, so only descending xo is ever matched; a point outside every segment adds
            ' nothing, leaving the result shorter than xcor and out of step with it.
            For index2 = 0 To xo.Count - 2
                If xcor(index) <= xo(index2) And xcor(index) >= xo(index2 + 1) Then
                    ' Example: xo = {10, 5, 0}, yo = {0, 1, 3}, xcor = 7 matches the first pair,
                    ' giving (7 - 10) / (5 - 10) * (1 - 0) + 0 = 0.6.
                    yint.Add((xcor(index) - xo(index2)) / (xo(index2 + 1) - xo(index2)) * (yo(index2 + 1) - yo(index2)) + yo(index2))
                    Exit For
                End If
            Next
        Next
        LinearInterpolation = yint
    End Function
End Module
''' <summary>
''' Result record for one linear triangle. Slot 3 of the four-slot arrays is the barycentre value.
''' Every interpolation method weights slot 0 by Nodei, slot 1 by nodej and slot 2 by nodek.
''' </summary>
Public Class ResultTriangle
    Public triangleid As Integer
    Public Nodei As Vertex
    Public nodej As Vertex
    Public nodek As Vertex
    Public gaussPoint As Vertex
    Public idl As Integer
    Public idm As Integer
    Public idn As Integer
    Public active As Boolean
    Public activeWater As Boolean
    Public isYielding As Boolean
    ''' <summary>
    ''' Three entries, indices 0 to 2.
    ''' </summary>
    Public state(2) As Integer
    Public undrained As Boolean
    Public Sxx(3) As Double
    Public Szz(3) As Double
    Public Szztot(3) As Double
    Public Sxz(3) As Double
    Public ux(3) As Double
    Public uz(3) As Double
    Public Head(3) As Double
    Public Pressure(3) As Double
    Public PressureUn(3) As Double
    ''' <summary>
    ''' Six entries, unlike the four-entry field arrays; no method here reads or writes it.
    ''' </summary>
    Public Pexces(5) As Double
    Public qx(3) As Double
    Public qy(3) As Double
    Public qabs(3) As Double
    Public lodeAngle(3) As Double
    Public failRatio(3) As Double
    ''' <summary>
    ''' Parameters are untyped, so coordinates and ids arrive as Object and are converted on use.
    ''' </summary>
    Public Sub New(ByVal triangleid, ByVal idi, ByVal xi, ByVal yi, ByVal idj, ByVal xj, ByVal yj, ByVal idk, ByVal xk, ByVal yk, ByVal idl, ByVal idm, ByVal idn, Optional ByVal active = True, Optional ByVal activeWater = True, Optional ByVal undrained = False)
        Me.triangleid = triangleid
        Me.Nodei = New Vertex(xi, yi)
        Me.nodej = New Vertex(xj, yj)
        Me.nodek = New Vertex(xk, yk)
        Me.idl = idl
        Me.idm = idm
        Me.idn = idn
        Me.Nodei.ID = idi
        Me.nodej.ID = idj
        Me.nodek.ID = idk
        Me.active = active
        Me.activeWater = activeWater
        Me.undrained = undrained
        'Sets gauss point at barycenter (can ve refined by using 4 gauss points for quadratic triangle)
        Me.gaussPoint = New Vertex((xi - xk) / 3 + (xj - xk) / 3 + xk, (yi - yk) / 3 + (yj - yk) / 3 + yk)
    End Sub
    ''' <summary>
    ''' Extrapolate stresses in nodes - linear triangle assumes constant stresses - put it in 2nd index of array
    ''' </summary>
    Public Sub extrapolateInNodes()
        ' A temporary is needed because every extrapolated value reads all three original slots;
        ' writing in place would feed already-changed values into the later rows.
        Dim extSxx(2) As Double
        ' barycentric extrapolation
        extSxx(0) = -0.333333333 * Sxx(0) + 1.666666667 * Sxx(1) - 0.333333333 * Sxx(2)
        extSxx(1) = -0.333333333 * Sxx(0) - 0.333333333 * Sxx(1) + 1.666666667 * Sxx(2)
        extSxx(2) = 1.666666667 * Sxx(0) - 0.333333333 * Sxx(1) - 0.333333333 * Sxx(2)
        ' Averaged from the Gauss values before they are overwritten. Each column of weights also
        ' sums to 1, so the nodal average equals this value.
        Sxx(3) = (Sxx(0) + Sxx(1) + Sxx(2)) / 3.0# ' update Sxx in barycenter (isoparametric)
        ' Slots 0 to 2 now hold node values; a second call would extrapolate these again, so it is
        ' run once per result set.
        Sxx(0) = extSxx(0) : Sxx(1) = extSxx(1) : Sxx(2) = extSxx(2)
        Dim extSzz(2) As Double
        ' barycentric extrapolation
        extSzz(0) = -0.333333333 * Szz(0) + 1.666666667 * Szz(1) - 0.333333333 * Szz(2)
        extSzz(1) = -0.333333333 * Szz(0) - 0.333333333 * Szz(1) + 1.666666667 * Szz(2)
        extSzz(2) = 1.666666667 * Szz(0) - 0.333333333 * Szz(1) - 0.333333333 * Szz(2)
        Szz(3) = (Szz(0) + Szz(1) + Szz(2)) / 3.0# ' update Szz in barycenter (isoparametric)
        Szz(0) = extSzz(0) : Szz(1) = extSzz(1) : Szz(2) = extSzz(2)
        Dim extSxz(2) As Double
        ' barycentric extrapolation
        extSxz(0) = -0.333333333 * Sxz(0) + 1.666666667 * Sxz(1) - 0.333333333 * Sxz(2)
        extSxz(1) = -0.333333333 * Sxz(0) - 0.333333333 * Sxz(1) + 1.666666667 * Sxz(2)
        extSxz(2) = 1.666666667 * Sxz(0) - 0.333333333 * Sxz(1) - 0.333333333 * Sxz(2)
        Sxz(3) = (Sxz(0) + Sxz(1) + Sxz(2)) / 3.0# ' update Sxz in barycenter (isoparametric)
        Sxz(0) = extSxz(0) : Sxz(1) = extSxz(1) : Sxz(2) = extSxz(2)
    End Sub
    ''' <summary>
    ''' Extrapolate Flow function discharge in nodes - linear triangle assumes constant stresses - put it in 2nd index of array
    ''' </summary>
    Public Sub extrapolateInNodesDischarge()
        ' Same 5/3 and -1/3 scheme and slot mapping as extrapolateInNodes, applied to qx and qy.
        Dim extqx(2) As Double
        ' barycentric extrapolation
        extqx(0) = -0.333333333 * qx(0) + 1.666666667 * qx(1) - 0.333333333 * qx(2)
        extqx(1) = -0.333333333 * qx(0) - 0.333333333 * qx(1) + 1.666666667 * qx(2)
        extqx(2) = 1.666666667 * qx(0) - 0.333333333 * qx(1) - 0.333333333 * qx(2)
        qx(3) = (qx(0) + qx(1) + qx(2)) / 3.0# ' update qx in barycenter (isoparametric)
        qx(0) = extqx(0) : qx(1) = extqx(1) : qx(2) = extqx(2)
        Dim extqy(2) As Double
        ' barycentric extrapolation
        extqy(0) = -0.333333333 * qy(0) + 1.666666667 * qy(1) - 0.333333333 * qy(2)
        extqy(1) = -0.333333333 * qy(0) - 0.333333333 * qy(1) + 1.666666667 * qy(2)
        extqy(2) = 1.666666667 * qy(0) - 0.333333333 * qy(1) - 0.333333333 * qy(2)
        qy(3) = (qy(0) + qy(1) + qy(2)) / 3.0# ' update qy in barycenter (isoparametric)
        qy(0) = extqy(0) : qy(1) = extqy(1) : qy(2) = extqy(2)
        ' Magnitudes are computed only for the three nodes, from the extrapolated components;
        ' qabs(3) is left untouched. Example: qx = 3, qy = 4 gives 5.
        qabs(0) = Math.Sqrt(Math.Pow(qx(0), 2) + Math.Pow(qy(0), 2))
        qabs(1) = Math.Sqrt(Math.Pow(qx(1), 2) + Math.Pow(qy(1), 2))
        qabs(2) = Math.Sqrt(Math.Pow(qx(2), 2) + Math.Pow(qy(2), 2))
    End Sub
    ''' <summary>
    ''' Extrapolate Lode angle in nodes - linear triangle assumes constant stresses - put it in 2nd index of array
    ''' </summary>
    Public Sub extrapolateInNodesLodeAngle()
        ' Same extrapolation weights and slot mapping as the stress components.
        Dim extLodeAngle(2) As Double
        ' barycentric extrapolation
        extLodeAngle(0) = -0.333333333 * lodeAngle(0) + 1.666666667 * lodeAngle(1) - 0.333333333 * lodeAngle(2)
        extLodeAngle(1) = -0.333333333 * lodeAngle(0) - 0.333333333 * lodeAngle(1) + 1.666666667 * lodeAngle(2)
        extLodeAngle(2) = 1.666666667 * lodeAngle(0) - 0.333333333 * lodeAngle(1) - 0.333333333 * lodeAngle(2)
        lodeAngle(3) = (lodeAngle(0) + lodeAngle(1) + lodeAngle(2)) / 3.0# ' update lodeangle in barycenter (isoparametric)
        lodeAngle(0) = extLodeAngle(0) : lodeAngle(1) = extLodeAngle(1) : lodeAngle(2) = extLodeAngle(2)
    End Sub
    ''' <summary>
    ''' Copies rather than extrapolates: each node takes the Gauss value that carries the 5/3 weight
    ''' in the other methods, so node values stay within the sampled range.
    ''' </summary>
    Public Sub extrapolateInNodesFailureratio()
        Dim extFailRatio(2) As Double
        ' barycentric extrapolation - not trustily
        extFailRatio(0) = failRatio(1)
        extFailRatio(1) = failRatio(2)
        extFailRatio(2) = failRatio(0)

        failRatio(3) = (failRatio(0) + failRatio(1) + failRatio(2)) / 3.0# ' update failRatio in barycenter (isoparametric)
        failRatio(0) = extFailRatio(0) : failRatio(1) = extFailRatio(1) : failRatio(2) = extFailRatio(2)
    End Sub
    Public Function PointInTriangle(ByVal vx, ByVal vy)
        ' a, b and c are the barycentric weights of Nodei, nodej and nodek. The shared denominator
        ' is twice the signed area and is zero for a degenerate triangle.
        Dim a As Double = ((nodej.Y - nodek.Y) * (vx - nodek.X) + (nodek.X - nodej.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim b As Double = ((nodek.Y - Nodei.Y) * (vx - nodek.X) + (Nodei.X - nodek.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        ' Example: nodes (0,0), (3,0), (0,3) and point (1,1) give denominator 9 and a = b = c =
        ' 1/3; point (3,3) gives a = -1, so it is outside.
        Dim c As Double = 1.0# - a - b
        Dim Epsilon As Double = 0.000001 ' to take into account roundoff error
        ' The tolerance counts points on an edge or just past it as inside, so a point on a shared
        ' edge passes for both neighbouring triangles.
        If a >= -Epsilon And b >= -Epsilon And c >= -Epsilon Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' No containment test is made; outside the triangle the negative weights produce a linear
    ''' extrapolation. Sxz, ux and uz are optional ByRef outputs.
    ''' </summary>
    Public Sub GetValuesAtPoint(ByVal vx, ByVal vy, ByRef sxx, ByRef szz, ByRef P, Optional ByRef Sxz = 0, Optional ByRef ux = 0, Optional ByRef uz = 0)
        Dim a As Double = ((nodej.Y - nodek.Y) * (vx - nodek.X) + (nodek.X - nodej.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim b As Double = ((nodek.Y - Nodei.Y) * (vx - nodek.X) + (Nodei.X - nodek.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim c As Double = 1.0# - a - b
        ' The parameters sxx, szz, Sxz, ux and uz share names with the arrays (VB is
        ' case-insensitive), so Me is required to read the arrays; without it the parameter itself
        ' would be indexed.
        sxx = a * Me.Sxx(0) + b * Me.Sxx(1) + c * Me.Sxx(2)
        szz = a * Me.Szz(0) + b * Me.Szz(1) + c * Me.Szz(2)
        Sxz = a * Me.Sxz(0) + b * Me.Sxz(1) + c * Me.Sxz(2)
        ux = a * Me.ux(0) + b * Me.ux(1) + c * Me.ux(2)
        uz = a * Me.uz(0) + b * Me.uz(1) + c * Me.uz(2)
        ' Pressure slots are used as stored; no extrapolate method here rewrites them.
        P = a * Me.Pressure(0) + b * Me.Pressure(1) + c * Me.Pressure(2)
    End Sub
    Public Sub GetDischargeAtPoint(ByVal vx, ByVal vy, ByRef qx, ByRef qy)
        Dim a As Double = ((nodej.Y - nodek.Y) * (vx - nodek.X) + (nodek.X - nodej.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim b As Double = ((nodek.Y - Nodei.Y) * (vx - nodek.X) + (Nodei.X - nodek.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim c As Double = 1.0# - a - b
        ' Me is required because the qx and qy parameters hide the arrays of the same name.
        qx = a * Me.qx(0) + b * Me.qx(1) + c * Me.qx(2) ' flow function in triangle
        qy = a * Me.qy(0) + b * Me.qy(1) + c * Me.qy(2) ' flow function in triangle
    End Sub
    Public Function GetHeadAtPoint(ByVal vx As Double, ByVal vy As Double)
        Dim a As Double = ((nodej.Y - nodek.Y) * (vx - nodek.X) + (nodek.X - nodej.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim b As Double = ((nodek.Y - Nodei.Y) * (vx - nodek.X) + (Nodei.X - nodek.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim c As Double = 1.0# - a - b
        ' Head slots are used as stored; no extrapolate method here rewrites them.
        Return a * Me.Head(0) + b * Me.Head(1) + c * Me.Head(2)
    End Function
    ''' <summary>
    ''' The coordinates are ByRef but only read. The result is returned as Object because the
    ''' function declares no return type.
    ''' </summary>
    Public Function GetValuesAtPointUX(ByRef vx As Double, ByRef vy As Double)
        Dim a As Double = ((nodej.Y - nodek.Y) * (vx - nodek.X) + (nodek.X - nodej.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim b As Double = ((nodek.Y - Nodei.Y) * (vx - nodek.X) + (Nodei.X - nodek.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim c As Double = 1.0# - a - b
        Return a * Me.ux(0) + b * Me.ux(1) + c * Me.ux(2)
    End Function
    Public Function GetValuesAtPointUY(ByRef vx As Double, ByRef vy As Double)
        Dim a As Double = ((nodej.Y - nodek.Y) * (vx - nodek.X) + (nodek.X - nodej.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim b As Double = ((nodek.Y - Nodei.Y) * (vx - nodek.X) + (Nodei.X - nodek.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim c As Double = 1.0# - a - b
        ' Reads the uz array even though the method name ends in UY.
        Return a * Me.uz(0) + b * Me.uz(1) + c * Me.uz(2)
    End Function
    ''' <summary>
    ''' The outputs are named dx and dz, so the unqualified ux and uz here refer to the arrays.
    ''' </summary>
    Public Sub GetdispValuesAtPoint(ByVal vx, ByVal vy, ByRef dx, ByRef dz)
        Dim a As Double = ((nodej.Y - nodek.Y) * (vx - nodek.X) + (nodek.X - nodej.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim b As Double = ((nodek.Y - Nodei.Y) * (vx - nodek.X) + (Nodei.X - nodek.X) * (vy - nodek.Y)) / ((nodej.Y - nodek.Y) * (Nodei.X - nodek.X) + (nodek.X - nodej.X) * (Nodei.Y - nodek.Y))
        Dim c As Double = 1.0# - a - b
        dx = a * ux(0) + b * ux(1) + c * ux(2)   ' displacement in triangle
        dz = a * uz(0) + b * uz(1) + c * uz(2)
    End Sub
End Class
Public Class ResultWall
    ''' <summary>
    ''' Nodes, ux and uy are separate lists. Nothing in this class keeps them the same length.
    ''' </summary>
    Public Nodes As New List(Of Vertex)
    Public ux As New List(Of Double)
    Public uy As New List(Of Double)
    Public Sub New()

    End Sub
End Class
''' <summary>
''' Two-node beam element whose fields are emitted as text commands.
''' </summary>
Public Class FEbeam
    '' FE Beam definition for make a wall
    Public eleid As Integer
    Public nodei As Integer
    Public nodej As Integer
    Public E As Double
    Public A As Double
    Public I As Double
    Public Sub New(ByVal eleid, ByVal nodei, ByVal nodej, ByVal E, ByVal A, ByVal I)
        Me.nodei = nodei
        Me.nodej = nodej
        Me.eleid = eleid
        Me.E = E
        Me.A = A
        Me.I = I
    End Sub
    ''' <summary>
    ''' outputfile is untyped and late-bound, so any object exposing WriteLine(String) works. The
    ''' Doubles are turned into text by string concatenation in the current culture's number format.
    ''' The eleid is not written on this line.
    ''' </summary>
    Public Sub record(ByRef outputfile)
        outputfile.WriteLine("Beam2D  " & nodei & " " & nodej & " " & E & " " & A & " " & I)
    End Sub
    Public Sub deactivate(ByRef outputfile)
        ' Refers to the beam by eleid, not by its node numbers.
        outputfile.WriteLine("EleDeactivate " & eleid)
    End Sub
End Class


End Namespace
