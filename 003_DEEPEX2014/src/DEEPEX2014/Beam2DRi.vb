' Models one straight two-node frame element in the plane, with an axial force, a transverse shear
' and a moment at each end. In getLocalK the rotation at node i carries no stiffness.
' inputProperties must run first, because it fixes the node indices, L and theta. GlobalKbeam and
' GlobalForce then add the element's stiffness and its fixed-end loads into shared global arrays,
' three DOFs per node. updateElements reads the solved displacements back and sets Pn. Pn combines
' the end forces from stiffness with the fixed-end terms that GlobalForce or recordLoads left in
' Po. GetNQM, GetNQMi and GetU then give the internal forces and the deflection at any local
' position.
Namespace DEEPEX2014
Public Class Beam2DRi
    Public type As Integer = 1
    ''' <summary>
    ''' All three hold the given node numbers minus one, so a node numbered 1 by the caller becomes
    ''' index 0 here.
    ''' </summary>
    Public ni, nj, nifem As Integer
    Private E, A, Iy, L, theta As Single
    Private Pointloads As New List(Of FemPointLoad)
    Private DistributedLoads As New List(Of FemDistributedLoad)
    ''' <summary>
    ''' Holds the element's six end displacements in global axes (u, v, rotation at i, then at j);
    ''' only updateElements fills it, using indices 1 to 6.
    ''' </summary>
    Private U(6, 1) As Single
    Private Pe(6, 1) As Single
    ''' <summary>
    ''' Holds the fixed-end shear and moment terms rebuilt on every call to GlobalForce or
    ''' recordLoads. Its j-end entries carry the opposite sign to its i-end entries.
    ''' </summary>
    Private Po(6, 1) As Single
    ''' <summary>
    ''' Holds the end forces for GetNQM; it is valid only after updateElements has run.
    ''' </summary>
    Private Pn(6, 1) As Single
    Private D(4, 1) As Single 'unknown displacement case=1 , case=2 to 5 are known
    'D(1,1)=Ui(1,1) D(2,1)=Ni(1,1)=-Ui(2,1) D(3,1)=Ui(1,4) D(4,1)=-Ui(1,5)


    Public Function getL()
        Return L
    End Function


    ''' <summary>
    ''' The nodes collection is indexed from zero, so nodes(ni - 1) is the caller's node ni. If
    ''' nifem is left at 0, it is stored as -1 and record writes 0.
    ''' </summary>
    Public Sub inputProperties(ByRef nodes, ni, nj, E, I, A, Optional nifem = 0)
        Me.ni = ni - 1
        Me.nj = nj - 1
        Me.E = E
        Me.A = A
        Me.Iy = I
        Me.nifem = nifem - 1
        L = Math.Sqrt((nodes(Me.nj).x - nodes(Me.ni).x) ^ 2 + (nodes(Me.nj).y - nodes(Me.ni).y) ^ 2)
        ' Atan2 returns the full angle from ni to nj, so swapping ni and nj turns theta by 180
        ' degrees.
        theta = Math.Atan2(nodes(Me.nj).y - nodes(Me.ni).y, nodes(Me.nj).x - nodes(Me.ni).x)
    End Sub

    ''' <summary>
    ''' X is a distance along the element from node i: GetNQM compares it with x, and
    ''' GetEquivNodalForcesPoint takes L - X as the distance to j.
    ''' </summary>
    Public Sub inputPointLoad(x, P)
        Dim pointload As New FemPointLoad
        pointload.X = x
        pointload.P = P
        Pointloads.Add(pointload)
    End Sub

    ''' <summary>
    ''' A load with x1 equal to x2 is kept, but GlobalForce, recordLoads and GetNQM all skip it.
    ''' </summary>
    Public Sub inputDistributedLoad(x1, x2, w1, w2) 'x1 is a ratio w.r.t L
        Dim distributedload As New FemDistributedLoad
        distributedload.x1 = x1
        distributedload.x2 = x2
        distributedload.w1 = w1
        distributedload.w2 = w2
        DistributedLoads.Add(distributedload)
    End Sub

    ''' <summary>
    ''' Po is not cleared here; it keeps the old load terms until GlobalForce or recordLoads runs
    ''' again.
    ''' </summary>
    Public Sub clearLoads()
        Pointloads.Clear()
        DistributedLoads.Clear()
    End Sub

    Public Sub AddStiffnessToGlobalMatrix(ByRef GlobalK)
        GlobalKbeam(GlobalK)
    End Sub

    Public Sub AddLoadToGlobalLoadMatrix(ByRef GlobalF)
        GlobalForce(GlobalF)
    End Sub

    ''' <summary>
    ''' Must follow the global solve and GlobalForce, since it reads Ug and the Po that GlobalForce
    ''' last wrote.
    ''' </summary>
    Public Sub updateElements(ByRef Ug(,) As Single)

        ' Node n owns global rows 3n+1 to 3n+3; for example, ni = 2 reads rows 7, 8 and 9.
        U(1, 1) = Ug(3 * ni + 1, 1)
        U(2, 1) = Ug(3 * ni + 2, 1)
        U(3, 1) = Ug(3 * ni + 3, 1)
        U(4, 1) = Ug(3 * nj + 1, 1)
        U(5, 1) = Ug(3 * nj + 2, 1)
        U(6, 1) = Ug(3 * nj + 3, 1)

        '******determine the N,V of start point ni
        D(1, 1) = U(2, 1)
        D(2, 1) = -U(3, 1)
        D(3, 1) = U(5, 1)
        D(4, 1) = -U(6, 1)

        ' U is turned to element axes by T and then multiplied by the local stiffness, which gives
        ' the end forces due to displacement alone.
        Pe = MatrixMod.multiplyMatrix(getLocalK(), MatrixMod.multiplyMatrix(getLocalT(), U))
        Pn(1, 1) = Po(1, 1) + Pe(1, 1)
        Pn(2, 1) = Po(2, 1) + Pe(2, 1)
        Pn(3, 1) = Po(3, 1) + Pe(3, 1)
        Pn(4, 1) = Po(4, 1) + Pe(4, 1)
        ' The j-end shear and moment take Pe with the opposite sign, so Pn(2) and Pn(3) can start
        ' the running sums from node i in GetNQM.
        Pn(5, 1) = Po(5, 1) - Pe(5, 1)
        Pn(6, 1) = Po(6, 1) - Pe(6, 1)
    End Sub

    Public Sub record(ByRef outputfile)

        ' Writes nifem + 1, not ni + 1, for the first node.
        outputfile.WriteLine("Beam2D  " & nifem + 1 & " " & nj + 1 & " " & E & " " & A & " " & Iy)
    End Sub

    ''' <summary>
    ''' Does the same load summation and Po reset as GlobalForce, but writes the result as nodal
    ''' loads instead of assembling it. Calling either method leaves Po in the same state.
    ''' </summary>
    Public Sub recordLoads(ByRef outputfile)
        Dim Plocal(6, 1) As Single
        Dim Pglobal(6, 1) As Single

        For i As Integer = 1 To Pointloads.Count
            Dim Pe1(,) As Single
            Pe1 = GetEquivNodalForcesPoint(Pointloads.Item(i - 1).X, Pointloads.Item(i - 1).P)
            Pglobal(2, 1) = Pglobal(2, 1) - Pe1(2, 1)
            Pglobal(3, 1) = Pglobal(3, 1) - Pe1(3, 1)
            Pglobal(5, 1) = Pglobal(5, 1) - Pe1(5, 1)
            Pglobal(6, 1) = Pglobal(6, 1) - Pe1(6, 1)
        Next
        For i As Integer = 1 To DistributedLoads.Count
            If DistributedLoads.Item(i - 1).x1 <> DistributedLoads.Item(i - 1).x2 Then
                Dim Pe(,) As Single
                Pe = GetEquivNodalForcesDist(L, DistributedLoads.Item(i - 1).x1, DistributedLoads.Item(i - 1).x2, DistributedLoads.Item(i - 1).w1, DistributedLoads.Item(i - 1).w2)
                Pglobal(2, 1) = Pglobal(2, 1) - Pe(2, 1)
                Pglobal(3, 1) = Pglobal(3, 1) - Pe(3, 1)
                Pglobal(5, 1) = Pglobal(5, 1) - Pe(5, 1)
                Pglobal(6, 1) = Pglobal(6, 1) - Pe(6, 1)
            End If
        Next
        Array.Clear(Po, 0, Po.Length)
        Po(2, 1) = Po(2, 1) - Pglobal(2, 1)
        Po(3, 1) = Po(3, 1) - Pglobal(3, 1)
        ' The double minus adds Pglobal, so the j-end terms in Po take the opposite sign to the
        ' i-end ones.
        Po(5, 1) = Po(5, 1) - -Pglobal(5, 1)
        Po(6, 1) = Po(6, 1) - -Pglobal(6, 1)

        If theta <> 0 Then
            Plocal = MatrixMod.multiplyMatrix(MatrixMod.TransposeMatrix(getLocalT()), Pglobal)
        Else
            Plocal = Pglobal
        End If
        ' Writes one line per end node, each giving the three components of that node's share of
        ' the element loads.
        outputfile.WriteLine("pointload  " & nifem + 1 & " " & Plocal(1, 1) & " " & Plocal(2, 1) & " " & Plocal(3, 1))
        outputfile.WriteLine("pointload  " & nj + 1 & " " & Plocal(4, 1) & " " & Plocal(5, 1) & " " & Plocal(6, 1))

    End Sub

    ''' <summary>
    ''' Starts from the end forces at i and adds each load that lies left of x, which gives the
    ''' normal force, the shear and the moment. Each shear adds to the moment with lever arm x minus
    ''' its position.
    ''' </summary>
    Public Function GetNQM(x)  'input local coordinate and return local NQM
        Dim NQM(3, 1) As Single

        'apply existing movement
        NQM(1, 1) = Pn(1, 1)
        NQM(2, 1) = Pn(2, 1)
        NQM(3, 1) = Pn(3, 1) + Pn(2, 1) * x

        'apply point load
        For i As Integer = 1 To Pointloads.Count
            Dim xP As Single
            xP = Pointloads.Item(i - 1).X
            ' The strict test leaves out a load at exactly x, so the value at a load point is the
            ' one just before the jump.
            If x > xP Then
                NQM(2, 1) = NQM(2, 1) + Pointloads.Item(i - 1).P
                NQM(3, 1) = NQM(3, 1) + Pointloads.Item(i - 1).P * (x - xP)
            End If
        Next

        'apply distributed load
        For i As Integer = 1 To DistributedLoads.Count
            ' Skipping x1 = x2 also keeps x2 - x1 away from the division in tempw2. x1 and x2 are
            ' compared directly with x.
            If DistributedLoads.Item(i - 1).x1 <> DistributedLoads.Item(i - 1).x2 Then
                Dim x1, x2, w1, w2 As Object
                x1 = DistributedLoads.Item(i - 1).x1
                x2 = DistributedLoads.Item(i - 1).x2
                w1 = DistributedLoads.Item(i - 1).w1
                w2 = DistributedLoads.Item(i - 1).w2
                If x < x1 Then

                    NQM(2, 1) = NQM(2, 1)

                    NQM(3, 1) = NQM(3, 1)

                ElseIf x >= x1 And x <= x2 Then
                    Dim tempw2 As Single
                    tempw2 = w1 + (w2 - w1) * (x - x1) / (x2 - x1)

                    ' Adds the area of the trapezoid of load from x1 to x, whose intensity runs
                    ' linearly from w1 to tempw2.
                    NQM(2, 1) = NQM(2, 1) + w1 * (x - x1) + (tempw2 - w1) * (x - x1) / 2

                    NQM(3, 1) = NQM(3, 1) + w1 * (x - x1) * (x - x1) / 2 + (tempw2 - w1) * (x - x1) / 2 * (x - x1) / 3
                ElseIf x > x2 Then
                    ' Adds the whole load with its lever arms. Example: x1=0, x2=2, w1=0, w2=3,
                    ' x=4 adds 3 to the shear and 3*(2/3+2)=8 to the moment.
                    NQM(2, 1) = NQM(2, 1) + w1 * (x2 - x1) + (w2 - w1) * (x2 - x1) / 2
                    NQM(3, 1) = NQM(3, 1) + w1 * (x2 - x1) * ((x2 - x1) / 2 + (x - x2)) + (w2 - w1) * (x2 - x1) / 2 * ((x2 - x1) / 3 + (x - x2))
                End If


            End If

        Next
        Return NQM
    End Function

    ''' <summary>
    ''' Same as GetNQM except for the point-load test.
    ''' </summary>
    Public Function GetNQMi(x)  'input local coordinate and return local NQM
        Dim NQM(3, 1) As Single

        'apply existing movement
        NQM(1, 1) = Pn(1, 1)
        NQM(2, 1) = Pn(2, 1)
        NQM(3, 1) = Pn(3, 1) + Pn(2, 1) * x

        'apply point load
        For i As Integer = 1 To Pointloads.Count
            Dim xP As Single
            xP = Pointloads.Item(i - 1).X
            ' A load counts only if it lies at or below 0.9999*x. At x=10, a load at 9.9995 is
            ' left out here but counted by GetNQM. At x=0, a load at 0 is counted here but not in
            ' GetNQM.
            If 0.9999 * x >= xP Then
                NQM(2, 1) = NQM(2, 1) + Pointloads.Item(i - 1).P
                NQM(3, 1) = NQM(3, 1) + Pointloads.Item(i - 1).P * (x - xP)
            End If
        Next

        'apply distributed load
        For i As Integer = 1 To DistributedLoads.Count
            If DistributedLoads.Item(i - 1).x1 <> DistributedLoads.Item(i - 1).x2 Then
                Dim x1, x2, w1, w2 As Object
                x1 = DistributedLoads.Item(i - 1).x1
                x2 = DistributedLoads.Item(i - 1).x2
                w1 = DistributedLoads.Item(i - 1).w1
                w2 = DistributedLoads.Item(i - 1).w2
                If x < x1 Then

                    NQM(2, 1) = NQM(2, 1)

                    NQM(3, 1) = NQM(3, 1)

                ElseIf x >= x1 And x <= x2 Then
                    Dim tempw2 As Single
                    tempw2 = w1 + (w2 - w1) * (x - x1) / (x2 - x1)

                    NQM(2, 1) = NQM(2, 1) + w1 * (x - x1) + (tempw2 - w1) * (x - x1) / 2

                    NQM(3, 1) = NQM(3, 1) + w1 * (x - x1) * (x - x1) / 2 + (tempw2 - w1) * (x - x1) / 2 * (x - x1) / 3
                ElseIf x > x2 Then
                    NQM(2, 1) = NQM(2, 1) + w1 * (x2 - x1) + (w2 - w1) * (x2 - x1) / 2
                    NQM(3, 1) = NQM(3, 1) + w1 * (x2 - x1) * ((x2 - x1) / 2 + (x - x2)) + (w2 - w1) * (x2 - x1) / 2 * ((x2 - x1) / 3 + (x - x2))
                End If


            End If

        Next
        Return NQM
    End Function
    ''' <summary>
    ''' Interpolates the transverse deflection with the four cubic Hermite shape functions. At x=L/2
    ''' the weights are 1/2 and 1/2 on the two displacements and L/8 and -L/8 on the two slopes.
    ''' </summary>
    Public Function GetU(x)


        Dim N(1, 4) As Single
        Dim UU, NU As Object
        'Unknown displacement case=1
        'U(1,1)=Ui(1,1) U(2,1)=Ni(1,1)=-Ui(2,1) U(3,1)=Ui(1,4) U(4,1)=-Ui(1,5)


        'Shape function principle
        'N(1,1) U(1,1)
        N(1, 1) = (2 * x ^ 3 - 3 * x ^ 2 * L + L ^ 3) / L ^ 3

        'N(1,2) U(2,1)
        N(1, 2) = (x ^ 3 * L - 2 * x ^ 2 * L ^ 2 + x * L ^ 3) / L ^ 3

        'N(1,3) U(1,4)
        N(1, 3) = (-2 * x ^ 3 + 3 * x ^ 2 * L) / L ^ 3

        'N(1,4) U(1,5)
        N(1, 4) = (x ^ 3 * L - x ^ 2 * L ^ 2) / L ^ 3

        ' D comes from updateElements, so this returns the deflection for the displacements last
        ' read there.
        NU = MatrixMod.multiplyMatrix(N, D)
        UU = NU(1, 1)

        Return UU
    End Function



    ''' <summary>
    ''' Rotates the local stiffness to global axes as T-transposed times K times T. It then adds
    ''' each 3x3 block into the node rows and columns of GlobalK, so stiffness from other elements
    ''' at the same DOF accumulates.
    ''' </summary>
    Public Sub GlobalKbeam(ByRef GlobalK)

        Dim localK(,), globalKN(6, 6) As Single
        Dim row, column, rowM, columnM As Integer
        localK = getLocalK()
        'fall in array of GlobalK, row ni/nj, column ni/nj

        'first change into global coordinate system
        If theta <> 0 Then
            Dim localT(,) As Single
            localT = getLocalT()
            globalKN = MatrixMod.multiplyMatrix(MatrixMod.multiplyMatrix(MatrixMod.TransposeMatrix(localT), localK), localT)
        Else
            globalKN = localK
        End If

        ' For ni=0 and nj=1, local rows 1 to 3 go to global rows 1 to 3, and local rows 4 to 6 go
        ' to global rows 4 to 6.
        For rowM = 1 To 6
            For columnM = 1 To 6

                If rowM <= 3 Then
                    row = ni * 3 + rowM
                Else
                    row = nj * 3 + rowM - 3
                End If

                If columnM <= 3 Then
                    column = ni * 3 + columnM
                Else
                    column = nj * 3 + columnM - 3
                End If

                GlobalK(row, column) = GlobalK(row, column) + globalKN(rowM, columnM)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sums the negated fixed-end forces of every load in element axes. It stores them in Po for
    ''' updateElements, turns them to global axes and adds them into GlobalF at the two nodes' rows.
    ''' </summary>
    Public Sub GlobalForce(ByRef GlobalF)

        Dim PlocalN(6, 1) As Single
        Dim Pglobal(6, 1) As Single
        Dim r As Integer
        'fall in array of GlobalF, row ni/nj

        For i As Integer = 1 To Pointloads.Count
            Dim Pe1(,) As Single
            Pe1 = GetEquivNodalForcesPoint(Pointloads.Item(i - 1).X, Pointloads.Item(i - 1).P)
            Pglobal(2, 1) = Pglobal(2, 1) - Pe1(2, 1)
            Pglobal(3, 1) = Pglobal(3, 1) - Pe1(3, 1)
            Pglobal(5, 1) = Pglobal(5, 1) - Pe1(5, 1)
            Pglobal(6, 1) = Pglobal(6, 1) - Pe1(6, 1)
        Next
        For i As Integer = 1 To DistributedLoads.Count
            If DistributedLoads.Item(i - 1).x1 <> DistributedLoads.Item(i - 1).x2 Then
                Dim Pe(,) As Single
                Pe = GetEquivNodalForcesDist(L, DistributedLoads.Item(i - 1).x1, DistributedLoads.Item(i - 1).x2, DistributedLoads.Item(i - 1).w1, DistributedLoads.Item(i - 1).w2)
                Pglobal(2, 1) = Pglobal(2, 1) - Pe(2, 1)
                Pglobal(3, 1) = Pglobal(3, 1) - Pe(3, 1)
                Pglobal(5, 1) = Pglobal(5, 1) - Pe(5, 1)
                Pglobal(6, 1) = Pglobal(6, 1) - Pe(6, 1)
            End If
        Next

        'Po is in local coordinate system
        Array.Clear(Po, 0, Po.Length)
        ' Po is cleared first, so repeated calls replace the load terms instead of adding to them.
        Po(2, 1) = Po(2, 1) - Pglobal(2, 1)
        Po(3, 1) = Po(3, 1) - Pglobal(3, 1)
        Po(5, 1) = Po(5, 1) - -Pglobal(5, 1)
        Po(6, 1) = Po(6, 1) - -Pglobal(6, 1)

        ' Multiplying by the transposed T takes the element-axis vector onto the global axes
        ' before assembly.
        If theta <> 0 Then
            PlocalN = MatrixMod.multiplyMatrix(MatrixMod.TransposeMatrix(getLocalT()), Pglobal)
        Else
            PlocalN = Pglobal
        End If

        ' Uses the same row mapping as GlobalKbeam, so each force lands on the DOF whose stiffness
        ' it pairs with.
        For rowM = 1 To 3 * 2
            If rowM <= 3 Then
                r = ni * 3 + rowM
            Else
                r = nj * 3 + rowM - 3
            End If
            GlobalF(r, 1) = GlobalF(r, 1) + PlocalN(rowM, 1)
        Next
    End Sub

    ''' <summary>
    ''' Row and column 3 are all zero, so the rotation at i takes no moment. The other terms are
    ''' those of a beam held against rotation only at j.
    ''' </summary>
    Public Function getLocalK()
        Dim K(6, 6) As Single
        K(1, 1) = E * A / L
        K(2, 2) = 3 * E * Iy / L ^ 3
        K(3, 3) = 0
        K(4, 4) = E * A / L
        K(5, 5) = 3 * E * Iy / L ^ 3
        K(6, 6) = 3 * E * Iy / L
        K(1, 4) = -E * A / L
        K(4, 1) = K(1, 4)
        K(2, 5) = -3 * E * Iy / L ^ 3
        K(5, 2) = K(2, 5)
        K(2, 6) = -3 * E * Iy / L ^ 2
        K(6, 2) = K(2, 6)
        K(5, 6) = 3 * E * Iy / L ^ 2
        K(6, 5) = K(5, 6)
        Return K
    End Function

    ''' <summary>
    ''' Maps global components to element axes. For example, theta = 90 degrees gives T(1,2)=1 and
    ''' T(2,1)=-1, so global y becomes local axial.
    ''' </summary>
    Public Function getLocalT()
        Dim T(6, 6) As Single
        T(1, 1) = Math.Cos(theta)
        T(2, 2) = Math.Cos(theta)
        T(1, 2) = Math.Sin(theta)
        T(2, 1) = -Math.Sin(theta)
        T(3, 3) = 1
        T(4, 4) = T(1, 1)
        T(5, 5) = T(2, 2)
        T(4, 5) = T(1, 2)
        T(5, 4) = T(2, 1)
        T(6, 6) = 1
        Return T
    End Function

    ''' <summary>
    ''' Finds the end reactions of a trapezoidal load between x1 and x2 on a span of length beamL.
    ''' Ri and Rj come from equilibrium; the end moment at j is then found by a compatibility
    ''' integral.
    ''' </summary>
    Public Function GetEquivNodalForcesDist(beamL, ByRef x1, ByRef x2, ByRef w1, ByRef w2)
        Dim Feq(6, 1) As Single
        Dim xStart As Single = x1
        Dim xRest As Single
        xRest = beamL - xStart - xRest
        Dim wLen As Single = x2 - x1
        Dim xPos, integ, Ri As Single
        ' Rj is the negated moment about i of the rectangular part, at wLen/2 from x1, and the
        ' triangular part, at 2*wLen/3 from x1, divided by the span.
        Dim Rj As Single = -(w1 * wLen * (wLen / 2 + xStart) + (w2 - w1) * wLen / 2 * (2 * wLen / 3 + xStart)) / beamL
        Ri = -(w1 + (w2 - w1) / 2) * wLen - Rj

        ' integ builds the integral of the simple-span moment times x/L over three ranges: 0 to
        ' x1, the loaded length, and the loaded end to L. Each range is the difference of an
        ' antiderivative at its two limits.
        integ = 0
        xPos = xStart
        integ = integ + Ri * xPos ^ 3 / (3 * beamL)
        xPos = 0
        integ = integ - Ri * xPos ^ 3 / (3 * beamL)

        xPos = xStart + wLen
        integ = integ + xPos ^ 2 * ((w1 - w2) * (10 * xStart ^ 3 - 20 * xStart ^ 2 * xPos + 15 * xStart * xPos ^ 2 - 4 * xPos ^ 3) + 5 * wLen * (6 * xStart ^ 2 * w1 - 8 * xStart * w1 * xPos + xPos * (8 * Ri + 3 * w1 * xPos))) / (120 * wLen * beamL)
        xPos = xStart
        integ = integ - xPos ^ 2 * ((w1 - w2) * (10 * xStart ^ 3 - 20 * xStart ^ 2 * xPos + 15 * xStart * xPos ^ 2 - 4 * xPos ^ 3) + 5 * wLen * (6 * xStart ^ 2 * w1 - 8 * xStart * w1 * xPos + xPos * (8 * Ri + 3 * w1 * xPos))) / (120 * wLen * beamL)

        xPos = beamL
        integ = integ + (-(wLen * (3 * xStart * (w1 + w2) + wLen * (w1 + 2 * w2)) * xPos ^ 2) / 2 + (2 * Ri + wLen * (w1 + w2)) * xPos ^ 3) / (6 * beamL)
        xPos = xStart + wLen
        integ = integ - (-(wLen * (3 * xStart * (w1 + w2) + wLen * (w1 + 2 * w2)) * xPos ^ 2) / 2 + (2 * Ri + wLen * (w1 + w2)) * xPos ^ 3) / (6 * beamL)

        ' flex is the integral of (x/L)^2 over the span. Mj is the end moment at j from the force
        ' method, with EI cancelling.
        Dim flex As Single = beamL / 3
        Dim Mj As Single = integ / flex

        ' For a uniform w over the whole span, Ri = Rj = -wL/2 and Mj = -wL^2/8. This gives
        ' Feq(2)=-3wL/8 and Feq(5)=-5wL/8.
        Feq(2, 1) = Feq(2, 1) + (Ri - Mj / beamL)
        Feq(5, 1) = Feq(5, 1) + (Rj + Mj / beamL)
        Feq(6, 1) = Feq(6, 1) + Mj
        Return Feq
    End Function

    ''' <summary>
    ''' Uses the closed-form end reactions for a span with no moment at i and held at j, the same
    ''' support pattern as getLocalK.
    ''' </summary>
    Public Function GetEquivNodalForcesPoint(X, P)
        Dim distA As Single = X
        Dim distB As Single = L - distA
        Dim Feq(6, 1) As Single
        ' The two shears always sum to -P. Example: X=L/2 gives Feq(2)=-5P/16, Feq(5)=-11P/16 and
        ' Feq(6)=-3PL/16. X=0 sends all of P to i and X=L all of it to j, both with zero moment.
        Feq(2, 1) = -1 * P / 2 * distB ^ 2 / L ^ 2 * (3 - distB / L)
        Feq(5, 1) = -1 * P * distA / L / 2 * (3 - distA ^ 2 / L ^ 2)
        Feq(6, 1) = -1 * P * distA / 2 * (1 - distA ^ 2 / L ^ 2)
        Return Feq
    End Function

End Class
End Namespace
