' Models one two-node frame element with three local degrees of freedom per node, in the order
' axial, transverse, rotation. inputProperties fixes the geometry, and the input methods collect
' loads. AddStiffnessToGlobalMatrix and AddLoadToGlobalLoadMatrix then add the element's share
' into 1-based global arrays. After the global solve, updateElements or updateElementsFEM turns
' the displacements into end forces Pn. GetNQM, GetNQMi and GetU read Pn and D to give internal
' forces and deflection along the element. Po is set only by GlobalForce or recordLoads, so one of
' them must run before the update methods, because Pn adds Po.
Namespace DEEPEX2014
Public Class Beam2D
    Public type As Integer = 0
    ''' <summary>
    ''' Node indices are stored zero-based, so node n owns global rows 3n+1 to 3n+3. nifem replaces
    ''' ni only in updateElementsFEM, record and recordLoads; stiffness and load assembly always use
    ''' ni.
    ''' </summary>
    Public ni, nj, nifem As Integer
    Dim E, A, Iy, L, theta As Single
    Dim Pointloads As New List(Of FemPointLoad)
    Dim DistributedLoads As New List(Of FemDistributedLoad)
    ''' <summary>
    ''' Only indices 1 to 6 are used; index 0 stays unused. U holds the global end displacements,
    ''' and D holds the transverse and rotation entries with rotations negated. Pe holds the end
    ''' forces from deformation, Po the fixed-end forces from span loads, and Pn their combination.
    ''' </summary>
    Dim U(6, 1), D(4, 1), Pe(6, 1), Po(6, 1), Pn(6, 1) As Single
    Function getL()
        Return L
    End Function
    ''' <summary>
    ''' ni, nj and nifem arrive 1-based. For example, ni = 1 and nj = 2 are stored as 0 and 1, which
    ''' maps the element to global rows 1..3 and 4..6. Inside this method the bare names refer to
    ''' the parameters, so the fields need Me.
    ''' </summary>
    Public Sub inputProperties(ByRef nodes, ByVal ni, ByVal nj, ByVal E, ByVal I, ByVal A, Optional nifem = -1)
        Me.ni = ni - 1
        Me.nj = nj - 1
        Me.E = E
        Me.A = A
        Iy = I
        If nifem = -1 Then
            Me.nifem = ni - 1
        Else
            Me.nifem = nifem - 1
        End If
        ' When both nodes coincide, L is zero, and every later division by L gives infinite or NaN
        ' stiffness and load terms.
        L = Math.Sqrt((nodes(Me.nj).x - nodes(Me.ni).x) ^ 2 + (nodes(Me.nj).y - nodes(Me.ni).y) ^ 2)
        ' Atan2 keeps the quadrant, so theta lies within -π..π and swapping ni and nj turns it by π. When dx =
        ' 0, theta becomes ±π/2.
        theta = Math.Atan2(nodes(Me.nj).y - nodes(Me.ni).y, nodes(Me.nj).x - nodes(Me.ni).x)
    End Sub
    ''' <summary>
    ''' x is measured from node i along the element, and P acts transversely. GetNQM uses the same
    ''' sign for P.
    ''' </summary>
    Public Sub inputPointLoad(ByVal x, ByVal P)
        Dim l As New FemPointLoad
        l.X = x
        l.P = P
        Pointloads.Add(l)
    End Sub
    ''' <summary>
    ''' The load intensity varies linearly from w1 at x1 to w2 at x2. A load with x1 = x2 is skipped
    ''' when equivalent nodal forces are built.
    ''' </summary>
    Public Sub inputDistributedLoad(ByVal x1, ByVal x2, ByVal w1, ByVal w2)
        Dim l As New FemDistributedLoad
        l.x1 = x1
        l.x2 = x2
        l.w1 = w1
        l.w2 = w2
        DistributedLoads.Add(l)
    End Sub
    ''' <summary>
    ''' Po is left as it is here and is only rebuilt by the next GlobalForce or recordLoads call.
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
    ''' Pe is found by transforming U to local axes and multiplying by the local stiffness. Pn rows
    ''' 1 to 4 add Pe to Po, while rows 5 and 6 subtract it. Only Pn rows 1 to 3 feed GetNQM as the
    ''' forces at end i.
    ''' </summary>
    Sub updateElements(ByRef Ug As Single(,))
        U(1, 1) = Ug(3 * ni + 1, 1)
        U(2, 1) = Ug(3 * ni + 2, 1)
        U(3, 1) = Ug(3 * ni + 3, 1)
        U(4, 1) = Ug(3 * nj + 1, 1)
        U(5, 1) = Ug(3 * nj + 2, 1)
        U(6, 1) = Ug(3 * nj + 3, 1)

        D(1, 1) = U(2, 1)
        D(2, 1) = -U(3, 1)
        D(3, 1) = U(5, 1)
        D(4, 1) = -U(6, 1)


        Pe = multiplyMatrix(getLocalK(), multiplyMatrix(getLocalT(), U))
        Pn(1, 1) = Po(1, 1) + Pe(1, 1)
        Pn(2, 1) = Po(2, 1) + Pe(2, 1)
        Pn(3, 1) = Po(3, 1) + Pe(3, 1)
        Pn(4, 1) = Po(4, 1) + Pe(4, 1)
        Pn(5, 1) = Po(5, 1) - Pe(5, 1)
        Pn(6, 1) = Po(6, 1) - Pe(6, 1)

    End Sub
    ''' <summary>
    ''' Same as updateElements, except node i's displacements are read from the rows of nifem
    ''' instead of ni.
    ''' </summary>
    Sub updateElementsFEM(ByRef Ug As Single(,))
        U(1, 1) = Ug(3 * nifem + 1, 1)
        U(2, 1) = Ug(3 * nifem + 2, 1)
        U(3, 1) = Ug(3 * nifem + 3, 1)
        U(4, 1) = Ug(3 * nj + 1, 1)
        U(5, 1) = Ug(3 * nj + 2, 1)
        U(6, 1) = Ug(3 * nj + 3, 1)

        D(1, 1) = U(2, 1)
        D(2, 1) = -U(3, 1)
        D(3, 1) = U(5, 1)
        D(4, 1) = -U(6, 1)


        Pe = multiplyMatrix(getLocalK(), multiplyMatrix(getLocalT(), U))
        Pn(1, 1) = Po(1, 1) + Pe(1, 1)
        Pn(2, 1) = Po(2, 1) + Pe(2, 1)
        Pn(3, 1) = Po(3, 1) + Pe(3, 1)
        Pn(4, 1) = Po(4, 1) + Pe(4, 1)
        Pn(5, 1) = Po(5, 1) - Pe(5, 1)
        Pn(6, 1) = Po(6, 1) - Pe(6, 1)
    End Sub
    ''' <summary>
    ''' Writes 1-based node numbers, using nifem for end i.
    ''' </summary>
    Sub record(ByRef outputfile)
        outputfile.WriteLine("Beam2D  " & nifem + 1 & " " & nj + 1 & " " & E & " " & A & " " & Iy)
    End Sub
    ''' <summary>
    ''' This repeats the load summation of GlobalForce and sets Po from it.
    ''' </summary>
    Sub recordLoads(ByRef outputfile)
        ' Q accumulates the negated fixed-end forces from all span loads, with index 0 and the
        ' axial rows left at zero.
        Dim Q(6, 1), PQ(6, 1) As Single
        For i = 1 To Pointloads.Count
            PQ = GetEquivNodalForcesPoint(Pointloads(i - 1).X, Pointloads(i - 1).P)
            Q(2, 1) = Q(2, 1) - PQ(2, 1)
            Q(3, 1) = Q(3, 1) - PQ(3, 1)
            Q(5, 1) = Q(5, 1) - PQ(5, 1)
            Q(6, 1) = Q(6, 1) - PQ(6, 1)
        Next
        For i = 1 To DistributedLoads.Count
            If Not DistributedLoads(i - 1).x1 = DistributedLoads(i - 1).x2 Then
                PQ = GetEquivNodalForcesDist(L, DistributedLoads(i - 1).x1, DistributedLoads(i - 1).x2, DistributedLoads(i - 1).w1, DistributedLoads(i - 1).w2)
                Q(2, 1) = Q(2, 1) - PQ(2, 1)
                Q(3, 1) = Q(3, 1) - PQ(3, 1)
                Q(5, 1) = Q(5, 1) - PQ(5, 1)
                Q(6, 1) = Q(6, 1) - PQ(6, 1)
            End If

        Next

        ' The double minus means Po(2) and Po(3) equal the summed fixed-end forces, while Po(5)
        ' and Po(6) are their negatives. For example, Q(5) = -3 gives Po(5) = -3.
        Array.Clear(Po, 0, Po.Length)
        Po(2, 1) = Po(2, 1) - Q(2, 1)
        Po(3, 1) = Po(3, 1) - Q(3, 1)
        Po(5, 1) = Po(5, 1) - -Q(5, 1)
        Po(6, 1) = Po(6, 1) - -Q(6, 1)
        Dim QG(6, 1) As Single
        ' The exact Single comparison skips the transform only for elements pointing exactly along
        ' +x, where T is the identity. Here QG simply refers to the same array as Q.
        If theta = 0 Then
            QG = Q
        Else
            ' Because T is orthogonal, its transpose maps the local load vector back to global
            ' axes.
            QG = multiplyMatrix(TransposeMatrix(getLocalT), Q)
        End If

        outputfile.WriteLine("pointload  " & nifem + 1 & " " & QG(1, 1) & " " & QG(2, 1) & " " & QG(3, 1))
        outputfile.WriteLine("pointload  " & nj + 1 & " " & QG(4, 1) & " " & QG(5, 1) & " " & QG(6, 1))
    End Sub
    ''' <summary>
    ''' Works by a free body taken from end i: it starts from Pn at end i, adds the moment of the
    ''' end shear over distance x, and then adds each span load lying left of x. It returns a
    ''' 1-based (3,1) array of axial force, shear and moment. Axial force stays constant along the
    ''' element because all stored loads are transverse.
    ''' </summary>
    Function GetNQM(x)
        'local output at x
        Dim L(3, 1) As Single
        L(1, 1) = Pn(1, 1) 'internal axial force
        L(2, 1) = Pn(2, 1) 'internal shear force
        L(3, 1) = Pn(3, 1) + Pn(2, 1) * x 'internal bending moment

        For i = 1 To Pointloads.Count
            Dim xp = Pointloads(i - 1).X
            ' A point load sitting exactly at x is included, so the result is the value just to
            ' the right of the load.
            If x >= xp Then
                L(2, 1) = L(2, 1) + Pointloads(i - 1).P
                L(3, 1) = L(3, 1) + Pointloads(i - 1).P * (x - xp)
            End If
        Next

        'comes second
        For i = 1 To DistributedLoads.Count
            Dim x1, x2, w1, w2
            x1 = DistributedLoads(i - 1).x1
            x2 = DistributedLoads(i - 1).x2
            w1 = DistributedLoads(i - 1).w1
            w2 = DistributedLoads(i - 1).w2

            If x < x1 Then

                L(2, 1) = L(2, 1)
                L(3, 1) = L(3, 1)
            ElseIf x >= x1 And x <= x2 Then

                Dim w As Single
                w = w1 + (w2 - w1) * (x - x1) / (x2 - x1)
                ' The shear adds the trapezoid area from x1 to x, as a rectangle w1(x-x1) plus a
                ' triangle. The moment uses arms of (x-x1)/2 and (x-x1)/3. Example: w1=2, w2=4,
                ' x1=0, x2=2, x=1 gives w=3, shear +2.5 and moment +1+1/6.
                L(2, 1) = L(2, 1) + w1 * (x - x1) + (w - w1) * (x - x1) / 2
                L(3, 1) = L(3, 1) + w1 * (x - x1) * (x - x1) / 2 + (w - w1) * (x - x1) / 2 * (x - x1) / 3


            ElseIf x > x2 Then

                ' Past the load, the whole rectangle acts at its midpoint and the triangle at one
                ' third of the length back from x2, each plus the distance x-x2.
                L(2, 1) = L(2, 1) + w1 * (x2 - x1) + (w2 - w1) * (x2 - x1) / 2
                L(3, 1) = L(3, 1) + w1 * (x2 - x1) * ((x2 - x1) / 2 + (x - x2)) + _
                          (w2 - w1) * (x2 - x1) / 2 * ((x2 - x1) / 3 + (x - x2))

            End If
        Next
        Return L
    End Function
    ''' <summary>
    ''' Identical to GetNQM except for the point-load test, which gives the value just left of a
    ''' load at x. For example, xp=5 and x=5 gives 4.9995 &lt; 5, so that load is excluded.
    ''' </summary>
    Function GetNQMi(x)
        'local output at x
        Dim L(3, 1) As Single
        L(1, 1) = Pn(1, 1) 'internal axial force
        L(2, 1) = Pn(2, 1) 'internal shear force
        L(3, 1) = Pn(3, 1) + Pn(2, 1) * x 'internal bending moment

        For i = 1 To Pointloads.Count
            Dim xp = Pointloads(i - 1).X
            ' The 0.9999 factor is a relative tolerance, so a load within 0.01% of x on its left
            ' side is also excluded.
            If 0.9999 * x >= xp Then
                L(2, 1) = L(2, 1) + Pointloads(i - 1).P
                L(3, 1) = L(3, 1) + Pointloads(i - 1).P * (x - xp)
            End If
        Next

        'comes second
        For i = 1 To DistributedLoads.Count
            Dim x1, x2, w1, w2
            x1 = DistributedLoads(i - 1).x1
            x2 = DistributedLoads(i - 1).x2
            w1 = DistributedLoads(i - 1).w1
            w2 = DistributedLoads(i - 1).w2

            If x < x1 Then

                L(2, 1) = L(2, 1)
                L(3, 1) = L(3, 1)
            ElseIf x >= x1 And x <= x2 Then

                Dim w As Single
                w = w1 + (w2 - w1) * (x - x1) / (x2 - x1)
                L(2, 1) = L(2, 1) + w1 * (x - x1) + (w - w1) * (x - x1) / 2
                L(3, 1) = L(3, 1) + w1 * (x - x1) * (x - x1) / 2 + (w - w1) * (x - x1) / 2 * (x - x1) / 3


            ElseIf x > x2 Then

                L(2, 1) = L(2, 1) + w1 * (x2 - x1) + (w2 - w1) * (x2 - x1) / 2
                L(3, 1) = L(3, 1) + w1 * (x2 - x1) * ((x2 - x1) / 2 + (x - x2)) + _
                          (w2 - w1) * (x2 - x1) / 2 * ((x2 - x1) / 3 + (x - x2))

            End If
        Next
        Return L
    End Function
    ''' <summary>
    ''' Evaluates cubic Hermite shape functions against D from the last update. At x=0, N1=1 and
    ''' N3=0; at x=L, N1=0 and N3=1. The slope of N2 at 0 and of N4 at L are both 1.
    ''' </summary>
    Function GetU(x)
        Dim P
        Dim N(1, 4) As Single
        N(1, 1) = (2 * x ^ 3 - 3 * x ^ 2 * L + L ^ 3) / L ^ 3
        N(1, 2) = (x ^ 3 * L - 2 * x ^ 2 * L ^ 2 + x * L ^ 3) / L ^ 3
        N(1, 3) = (-2 * x ^ 3 + 3 * x ^ 2 * L) / L ^ 3
        N(1, 4) = (x ^ 3 * L - x ^ 2 * L ^ 2) / L ^ 3
        P = multiplyMatrix(N, D)
        Return P(1, 1)
    End Function
    ''' <summary>
    ''' ELK = Tᵀ·K·T gives the stiffness in global axes. Local rows 1-3 map to node ni and rows 4-6
    ''' to node nj; for example, ni=2 and nj=3 send ii=5 to global row 11.
    ''' </summary>
    Sub GlobalKbeam(ByRef GlobalK)
        Dim localK As Single(,) = getLocalK()
        Dim ELK(6, 6) As Single

        If theta <> 0 Then
            Dim t As Single(,) = getLocalT()
            ELK = multiplyMatrix(multiplyMatrix(TransposeMatrix(t), localK), t)
        Else
            ELK = localK
        End If

        'attach this ELK to Global K matrix
        For ii = 1 To 6
            For jj = 1 To 6
                Dim iig As Integer
                Dim jjg As Integer
                If ii <= 3 Then
                    iig = ni * 3 + ii
                Else
                    iig = nj * 3 + ii - 3
                End If

                If jj <= 3 Then
                    jjg = ni * 3 + jj
                Else
                    jjg = nj * 3 + jj - 3
                End If

                ' Values are added, not assigned, so the caller must zero GlobalK beforehand and
                ' add each element only once.
                GlobalK(iig, jjg) = GlobalK(iig, jjg) + ELK(ii, jj)

            Next
        Next
    End Sub
    Sub GlobalForce(ByRef GlobalF)
        Dim QG(6, 1), Q(6, 1), PQ(6, 1) As Single
        For i = 1 To Pointloads.Count
            PQ = GetEquivNodalForcesPoint(Pointloads(i - 1).X, Pointloads(i - 1).P)
            Q(2, 1) = Q(2, 1) - PQ(2, 1)
            Q(3, 1) = Q(3, 1) - PQ(3, 1)
            Q(5, 1) = Q(5, 1) - PQ(5, 1)
            Q(6, 1) = Q(6, 1) - PQ(6, 1)
        Next

        ' Each NaN component is recorded here, but only a single dialog results, and the NaN
        ' values are still added into GlobalF.
        Dim ErrorMessage1 As New List(Of String)

        For i = 1 To DistributedLoads.Count
            If Not DistributedLoads(i - 1).x1 = DistributedLoads(i - 1).x2 Then
                PQ = GetEquivNodalForcesDist(L, DistributedLoads(i - 1).x1, DistributedLoads(i - 1).x2, DistributedLoads(i - 1).w1, DistributedLoads(i - 1).w2)
                If Double.IsNaN(PQ(2, 1)) Then ErrorMessage1.Add(i & " 2, 1: NAN")
                If Double.IsNaN(PQ(3, 1)) Then ErrorMessage1.Add(i & " 3, 1: NAN")
                If Double.IsNaN(PQ(5, 1)) Then ErrorMessage1.Add(i & " 5, 1: NAN")
                If Double.IsNaN(PQ(6, 1)) Then ErrorMessage1.Add(i & " 6, 1: NAN")
                Q(2, 1) = Q(2, 1) - PQ(2, 1)
                Q(3, 1) = Q(3, 1) - PQ(3, 1)
                Q(5, 1) = Q(5, 1) - PQ(5, 1)
                Q(6, 1) = Q(6, 1) - PQ(6, 1)
            End If
        Next

        If ErrorMessage1.Count > 0 Then
            MsgBox("Error NAN in global force beam analysis ", , MyProgName & ": Analysis error")
        End If

        ' Clearing Po first means repeated assembly calls do not pile up fixed-end forces.
        Array.Clear(Po, 0, Po.Length)
        Po(2, 1) = Po(2, 1) - Q(2, 1)
        Po(3, 1) = Po(3, 1) - Q(3, 1)
        Po(5, 1) = Po(5, 1) - -Q(5, 1)
        Po(6, 1) = Po(6, 1) - -Q(6, 1)

        If theta = 0 Then
            QG = Q
        Else
            QG = multiplyMatrix(TransposeMatrix(getLocalT), Q)
        End If
        ' Uses the same node-to-row mapping as GlobalKbeam.
        Dim is1 As Integer
        For i = 1 To 6
            If i <= 3 Then
                is1 = (ni * 3 + i)
            Else
                is1 = (nj * 3 + i - 3)
            End If

            GlobalF(is1, 1) = GlobalF(is1, 1) + QG(i, 1)
        Next
    End Sub
    ''' <summary>
    ''' Euler-Bernoulli frame stiffness in DOF order axial, transverse, rotation at i then j. The
    ''' translation-rotation coupling terms carry signs opposite to the counter-clockwise-rotation
    ''' form. Example: E=200, A=1, L=2 gives K(1,1)=100 and K(1,4)=-100.
    ''' </summary>
    Function getLocalK() 'Returns the local stiffness relationship between end forces and deflections
        Dim K(6, 6) As Single
        K(1, 1) = E * A / L
        K(2, 2) = 12 * E * Iy / L ^ 3
        K(3, 3) = 4 * E * Iy / L
        K(4, 4) = K(1, 1)
        K(5, 5) = K(2, 2)
        K(6, 6) = K(3, 3)

        K(1, 4) = -E * A / L
        K(4, 1) = K(1, 4)
        K(2, 3) = -6 * E * Iy / L ^ 2
        K(3, 2) = K(2, 3)
        K(2, 5) = -12 * E * Iy / L ^ 3
        K(5, 2) = K(2, 5)
        K(2, 6) = -6 * E * Iy / L ^ 2
        K(6, 2) = K(2, 6)
        K(3, 5) = 6 * E * Iy / L ^ 2
        K(5, 3) = K(3, 5)
        K(3, 6) = 2 * E * Iy / L
        K(6, 3) = K(3, 6)
        K(5, 6) = 6 * E * Iy / L ^ 2
        K(6, 5) = K(5, 6)

        Return K

    End Function
    ''' <summary>
    ''' Rotates by theta about the out-of-plane axis, with local x running from ni toward nj. For
    ''' example, theta=π/2 gives T(1,2)=1, so the local axial displacement equals the global y
    ''' displacement.
    ''' </summary>
    Function getLocalT() 'Returns a transformation matrix that relates global displacements to local displacements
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
    ''' Finds the fixed-end forces for a trapezoidal load. It first takes simple-beam reactions,
    ''' then the end rotations phi and delta as piecewise integrals. Finally it solves for the end
    ''' moments that cancel those rotations. With x = x2-x1 = 0, the 120·x·l denominators are zero,
    ''' so callers skip that case.
    ''' </summary>
    Function GetEquivNodalForcesDist(ByVal l, ByRef x1, ByRef x2, ByRef w1, ByRef w2)
        Dim Q(6, 1) As Single
        Dim xm As Single = x1
        Dim m As Single
        m = l - xm - m

        Dim x As Single = x2 - x1
        Dim s, phi, delta, w As Single
        ' lev is minus the load's moment about node i divided by l. The rectangle acts at xm+x/2
        ' and the triangle at xm+2x/3. For a uniform load of 1 over l=2, lev=-1 and w=-1.
        Dim lev As Single = -(w1 * x * (x / 2 + xm) + (w2 - w1) * x / 2 * (2 * x / 3 + xm)) / l
        ' w is the remaining reaction at node i, so that w plus lev equals minus the total load.
        w = -(w1 + (w2 - w1) / 2) * x - lev

        ' Each pair of s assignments evaluates an antiderivative as F(b)-F(a) over the segments
        ' [0,xm], [xm,xm+x] and [xm+x,l], because the moment diagram changes form at the load
        ' limits.
        phi = 0
        s = xm
        phi = phi + (w * s ^ 3) / (3 * l)
        s = 0
        phi = phi - (w * s ^ 3) / (3 * l)

        s = xm + x
        phi = phi + s ^ 2 * ((w1 - w2) * (10 * xm ^ 3 - 20 * xm ^ 2 * s + 15 * xm * s ^ 2 - 4 * s ^ 3) + _
                             5 * x * (6 * xm ^ 2 * w1 - 8 * xm * w1 * s + s * (8 * w + 3 * w1 * s))) / (120 * x * l)
        s = xm
        phi = phi - s ^ 2 * ((w1 - w2) * (10 * xm ^ 3 - 20 * xm ^ 2 * s + 15 * xm * s ^ 2 - 4 * s ^ 3) + _
                             5 * x * (6 * xm ^ 2 * w1 - 8 * xm * w1 * s + s * (8 * w + 3 * w1 * s))) / (120 * x * l)

        s = l
        phi = phi + (-(x * (3 * xm * (w1 + w2) + x * (w1 + 2 * w2)) * s ^ 2) / 2 + _
                     (2 * w + x * (w1 + w2)) * s ^ 3) / (6 * l)
        s = xm + x
        phi = phi - (-(x * (3 * xm * (w1 + w2) + x * (w1 + 2 * w2)) * s ^ 2) / 2 + _
                     (2 * w + x * (w1 + w2)) * s ^ 3) / (6 * l)

        delta = 0
        s = xm
        delta = delta + w * (3 * l - 2 * s) * s ^ 2 / (6 * l)
        s = 0
        delta = delta - w * (3 * l - 2 * s) * s ^ 2 / (6 * l)

        s = xm + x
        delta = delta + s * (5 * x * (4 * l * (3 * xm ^ 2 * w1 + 3 * w * s - 3 * xm * w1 * s + w1 * s ^ 2) - _
                                      s * (6 * xm ^ 2 * w1 + 8 * w * s - 8 * xm * w1 * s + 3 * w1 * s ^ 2)) + _
                             (w1 - w2) * (-5 * l * (-4 * xm ^ 3 + 6 * xm ^ 2 * s - 4 * xm * s ^ 2 + s ^ 3) + _
                                          s * (-10 * xm ^ 3 + 20 * xm ^ 2 * s - 15 * xm * s ^ 2 + 4 * s ^ 3))) / (120 * x * l)
        s = xm
        delta = delta - s * (5 * x * (4 * l * (3 * xm ^ 2 * w1 + 3 * w * s - 3 * xm * w1 * s + w1 * s ^ 2) - _
                                      s * (6 * xm ^ 2 * w1 + 8 * w * s - 8 * xm * w1 * s + 3 * w1 * s ^ 2)) + _
                             (w1 - w2) * (-5 * l * (-4 * xm ^ 3 + 6 * xm ^ 2 * s - 4 * xm * s ^ 2 + s ^ 3) + _
                                          s * (-10 * xm ^ 3 + 20 * xm ^ 2 * s - 15 * xm * s ^ 2 + 4 * s ^ 3))) / (120 * x * l)

        s = l
        delta = delta + -(s * (x ^ 2 * (w1 + 2 * w2) * (2 * l - s) + 2 * w * s * (-3 * l + 2 * s) + _
                               x * (w1 + w2) * (6 * l * xm - 3 * l * s - 3 * xm * s + 2 * s ^ 2))) / (12 * l)
        s = xm + x
        delta = delta - -(s * (x ^ 2 * (w1 + 2 * w2) * (2 * l - s) + 2 * w * s * (-3 * l + 2 * s) + _
                               x * (w1 + w2) * (6 * l * xm - 3 * l * s - 3 * xm * s + 2 * s ^ 2))) / (12 * l)

        ' These are the flexibility coefficients with 1/EI factored out. They solve
        ' f11·Mi+f12·Mj=-delta and f12·Mi+f22·Mj=-phi; the pivot f12-f11·f22/f12 equals -l/2,
        ' which is nonzero for any l>0.
        Dim f11 As Single = l / 3
        Dim f12 As Single = l / 6
        Dim f22 As Single = l / 3
        Dim Mi As Single
        Dim Mj As Single = (f11 * phi / f12 - delta) / (f12 - f11 * f22 / f12)
        Mi = (-f22 * Mj - phi) / f12

        ' End shears add the couple (Mj-Mi)/l to the simple-beam reactions.
        Q(2, 1) = w + (Mj - Mi) / l
        Q(3, 1) = Mi
        Q(5, 1) = lev - (Mj - Mi) / l
        Q(6, 1) = -Mj

        Return Q

    End Function
    ''' <summary>
    ''' Uses the clamped-beam formulas with a = X and b = L-X. For example, P=10, L=4, X=1 gives
    ''' shears -8.4375 and -1.5625, which sum to -P, and moments 5.625 and -1.875.
    ''' </summary>
    Function GetEquivNodalForcesPoint(ByVal X, ByVal P)
        Dim x1 As Single = X
        Dim x2 As Single
        x2 = L - x1
        Dim Q(6, 1) As Single

        Q(2, 1) = Q(2, 1) + (-1 * P * x2 ^ 2) / L ^ 3 * (L + 2 * x1)
        Q(3, 1) = Q(3, 1) + (P * x1 * x2 ^ 2) / L ^ 2
        Q(5, 1) = Q(5, 1) + (-1 * P * x1 ^ 2) / L ^ 3 * (L + 2 * x2)
        Q(6, 1) = Q(6, 1) + (-P * x2 * x1 ^ 2) / L ^ 2
        Return Q

    End Function
End Class

End Namespace
