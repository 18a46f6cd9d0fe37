' Holds the element types of a three-dimensional frame finite-element model: an Euler beam, two
' elastic spring types, a cable and a truss, each joining two FEnode3D ends. Every element writes
' itself as one space-separated text line through a StreamWriter, and the beam can also write
' equivalent nodal point loads for its distributed load gw. Once results fill the end-force arrays
' and node displacements, getValue picks a pair of end values by result index, and MNQplot turns
' that pair into a diagram object offset along a local axis. The beam can also be drawn as ten
' sub-segments using its closed-form force distributions, which its max/min helpers sample at
' eleven points.
Imports System.Drawing
Imports System.IO
Namespace DEEPEX2014


''' <summary>
''' Two-node beam element with axial, torsional and two bending stiffness properties, plus a uniform
''' load gw whose share along each local axis is gw times the third (z) component of that axis
''' vector.
''' </summary>
Public Class FEbeamEuler3D

    Public eleid As Integer
    Public nodei, nodej As FEnode3D
    ''' <summary>
    ''' The constructor leaves Mass at 0, yet record writes it; gw enters every load and
    ''' distribution formula below.
    ''' </summary>
    Public A, E, G, Iy, Iz, J, Mass, gw As Double
    Public Theta As Double
    ''' <summary>
    ''' Two-entry end arrays, index 0 for nodei and 1 for nodej: axial, two shears, torsion and two
    ''' bending moments, in the order that getValue reads them.
    ''' </summary>
    Public N(1), Q3(1), Q2(1), T(1), M3(1), M2(1) As Double
    ''' <summary>
    ''' Number of divisions along the element. The sampling and plotting loops hard-code 0 To 10 and
    ''' 0 To 9, so positions i * L / N_ref cover the full length only while N_ref stays 10.
    ''' </summary>
    Public Const N_ref As Double = 10


    ''' <summary>
    ''' Stores node references rather than coordinates, so getValue and the plotting methods read
    ''' whatever displacements and positions the shared nodes hold at call time.
    ''' </summary>
    Sub New(ByRef eleid As Integer, ByRef nodei As FEnode3D, ByRef nodej As FEnode3D, ByRef A As Double, ByRef E As Double, ByRef G As Double, ByRef Iy As Double, ByRef Iz As Double, ByRef J As Double, ByRef theta As Double, ByRef gw As Double)
        Me.eleid = eleid
        Me.nodei = nodei
        Me.nodej = nodej
        Me.A = A
        Me.E = E
        Me.G = G
        Me.Iy = Iy
        Me.Iz = Iz
        Me.J = J
        Me.Theta = theta
        Me.gw = gw
    End Sub
    ''' <summary>
    ''' One line of the form Beam3D nodei nodej E G A Iy Iz J Theta Mass, written in that order.
    ''' </summary>
    Sub record(ByRef outputfile As StreamWriter)
        outputfile.WriteLine("Beam3D " & nodei.id & " " & nodej.id & " " & E & " " & G & " " & A & " " & Iy & " " & Iz & " " & J & " " & Theta & " " & Mass)
    End Sub
    ''' <summary>
    ''' Folds the fixed-end reactions of the uniform load into the end forces. Example: gw = 2,
    ''' n2(2) = 1, L = 6 gives Q2(0) -6, Q2(1) +6, and both M3 ends -2*36/12 = -6. Each call adds
    ''' again, so calling it twice doubles the correction.
    ''' </summary>
    Public Sub AdjustForEquivalentWorkNodalLoads(ByRef n2 As Double(), ByRef n3 As Double())
        ' Element length comes from the current node coordinates; the same formula recurs in each
        ' method that needs L.
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)

        ' Each end carries half the load along the axis, with opposite signs at the two ends to
        ' match the end-force sign convention.
        Q2(0) = Q2(0) - gw * n2(2) * L / 2
        Q2(1) = Q2(1) + gw * n2(2) * L / 2
        Q3(0) = Q3(0) - gw * n3(2) * L / 2
        Q3(1) = Q3(1) + gw * n3(2) * L / 2

        ' Both ends get the same wL^2/12 fixed-end moment; M2 pairs with n3 and M3 with n2.
        M2(0) = M2(0) - gw * n3(2) * L ^ 2 / 12            ' global averaging is implied
        M2(1) = M2(1) - gw * n3(2) * L ^ 2 / 12
        M3(0) = M3(0) - gw * n2(2) * L ^ 2 / 12            ' global averaging is implied
        M3(1) = M3(1) - gw * n2(2) * L ^ 2 / 12

    End Sub
    ''' <summary>
    ''' Writes two pointload lines that stand in for the distributed load on this element, one at
    ''' each node.
    ''' </summary>
    Public Sub recordBodyLoad(ByRef outputfile As StreamWriter, ByRef n2 As Double(), ByRef n3 As Double())
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        ' Half of the total gw*L goes to each node, as the third force component. Example: gw = 2,
        ' L = 6 gives -6 at each end, -12 in total.
        Dim PL As Double = -gw * L / 2
        Dim M3i As Double = -gw * n3(2) * L ^ 2 / 12            ' global averaging is implied
        Dim M2i As Double = -gw * n2(2) * L ^ 2 / 12
        Dim MLi(2) As Double
        ' Builds the global moment vector by adding the two local-axis moments along their axis
        ' vectors n2 and n3.
        MLi(0) = M3i * n2(0) + M2i * n3(0)
        MLi(1) = M3i * n2(1) + M2i * n3(1)
        MLi(2) = M3i * n2(2) + M2i * n3(2)

        outputfile.WriteLine("pointload " & nodei.id & " " & 0 & " " & 0 & " " & PL & " " & MLi(0) & " " & MLi(1) & " " & MLi(2)) 'global coordinates
        ' The nodej moment is the negation of the nodei moment, so the two end moments form an
        ' opposite pair.
        outputfile.WriteLine("pointload " & nodej.id & " " & 0 & " " & 0 & " " & PL & " " & -MLi(0) & " " & -MLi(1) & " " & -MLi(2)) 'global coordinates
    End Sub
    ''' <summary>
    ''' The L argument here is the distance from nodei, not the element length. Shear varies
    ''' linearly from Q2(0) at slope gw*n2(2). Example: Q2(0) = 4, gw*n2(2) = 2, x = 3 gives 10. The
    ''' result is a boxed Double.
    ''' </summary>
    Public Function getQ2(ByRef L As Double, ByRef n2 As Double()) As Object
        Return Q2(0) + gw * n2(2) * L
    End Function
    ''' <summary>
    ''' Integrates getQ2 from nodei: M3(0) plus Q2(0)*x plus gw*n2(2)*x^2/2. Example: M3(0) = 1,
    ''' Q2(0) = 4, gw*n2(2) = 2, x = 3 gives 1 + 12 + 9 = 22.
    ''' </summary>
    Public Function getM3(ByRef L As Double, ByRef n2 As Double()) As Object
        Return M3(0) + Q2(0) * L + gw * n2(2) * L ^ 2 / 2
    End Function
    ''' <summary>
    ''' Same linear shape as getQ2, but along the n3 axis.
    ''' </summary>
    Public Function getQ3(ByRef L As Double, ByRef n3 As Double()) As Object
        Return Q3(0) + gw * n3(2) * L
    End Function

    ''' <summary>
    ''' Starts from -M2(0), not M2(0), so M2 is plotted with the opposite sign convention; getM2max
    ''' and getM2min start from the same -M2(0) to agree with getM2(0).
    ''' </summary>
    Public Function getM2(ByRef L As Double, ByRef n3 As Double()) As Object
        Return -M2(0) + Q3(0) * L + gw * n3(2) * L ^ 2 / 2
    End Function
    ''' <summary>
    ''' Samples the shear at x = 0, L/10, ..., L (eleven points) and keeps the largest value. The
    ''' seed Q2(0) equals getQ2(0), so it cannot change the result.
    ''' </summary>
    Public Function getQ2max(ByRef n2 As Double()) As Object
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        Dim res As Double = Q2(0)
        For i = 0 To 10
            res = Math.Max(res, getQ2(i * L / N_ref, n2))
        Next
        Return res
    End Function
    ''' <summary>
    ''' Same eleven-point sampling as getQ2max, keeping the smallest value.
    ''' </summary>
    Public Function getQ2min(ByRef n2 As Double()) As Object
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        Dim res As Double = Q2(0)
        For i = 0 To 10
            res = Math.Min(res, getQ2(i * L / N_ref, n2))
        Next
        Return res
    End Function
    ''' <summary>
    ''' Largest Q3 over the eleven sample points, seeded with the nodei value.
    ''' </summary>
    Public Function getQ3max(ByRef n3 As Double()) As Object
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        Dim res As Double = Q3(0)
        For i = 0 To 10
            res = Math.Max(res, getQ3(i * L / N_ref, n3))
        Next
        Return res
    End Function
    ''' <summary>
    ''' Smallest Q3 over the eleven sample points.
    ''' </summary>
    Public Function getQ3min(ByRef n3 As Double()) As Object
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        Dim res As Double = Q3(0)
        For i = 0 To 10
            res = Math.Min(res, getQ3(i * L / N_ref, n3))
        Next
        Return res
    End Function
    ''' <summary>
    ''' Largest M2 in the sign convention of getM2, hence the seed -M2(0).
    ''' </summary>
    Public Function getM2max(ByRef n3 As Double()) As Object
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        Dim res As Double = -M2(0)
        For i = 0 To 10
            res = Math.Max(res, getM2(i * L / N_ref, n3))
        Next
        Return res
    End Function
    ''' <summary>
    ''' Smallest M2 in the sign convention of getM2.
    ''' </summary>
    Public Function getM2min(ByRef n3 As Double()) As Object
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        Dim res As Double = -M2(0)
        For i = 0 To 10
            res = Math.Min(res, getM2(i * L / N_ref, n3))
        Next
        Return res
    End Function
    ''' <summary>
    ''' Largest M3 over the eleven sample points. Because M3 is quadratic, an interior peak between
    ''' sample points can be missed.
    ''' </summary>
    Public Function getM3max(ByRef n2 As Double()) As Object
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        Dim res As Double = M3(0)
        For i = 0 To 10
            res = Math.Max(res, getM3(i * L / N_ref, n2))
        Next
        Return res
    End Function
    ''' <summary>
    ''' Smallest M3 over the eleven sample points.
    ''' </summary>
    Public Function getM3min(ByRef n2 As Double()) As Object
        Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
        Dim res As Double = M3(0)
        For i = 0 To 10
            res = Math.Min(res, getM3(i * L / N_ref, n2))
        Next
        Return res
    End Function

    ''' <summary>
    ''' Maps a result index to an end pair: 0 axial, 1 Q2, 2 Q3, 3 torsion, 4 M3, 5 M2, 6-8 node
    ''' translations, 9-11 node rotations. Any other index leaves v1 and v2 as the caller passed
    ''' them.
    ''' </summary>
    Public Sub getValue(ByRef v1 As Double, ByRef v2 As Double, ByRef resIndex As Integer)
        Select Case resIndex
            Case 0
                v1 = N(0)
                v2 = N(1)
            Case 2
                v1 = Q3(0)
                v2 = Q3(1)
            Case 1
                v1 = Q2(0)
                v2 = Q2(1)
            Case 3
                v1 = T(0)
                v2 = T(1)
            Case 4
                v1 = M3(0)
                v2 = M3(1)
            Case 5
                v1 = M2(0)
                v2 = M2(1)
            Case 6
                v1 = nodei.ux
                v2 = nodej.ux
            Case 7
                v1 = nodei.uy
                v2 = nodej.uy
            Case 8
                v1 = nodei.uz
                v2 = nodej.uz
            Case 9
                v1 = nodei.rx
                v2 = nodej.rx
            Case 10
                v1 = nodei.ry
                v2 = nodej.ry
            Case 11
                v1 = nodei.rz
                v2 = nodej.rz
        End Select
    End Sub
    ''' <summary>
    ''' Builds one straight diagram between the offset node positions, with ordinates v1 and v2
    ''' drawn along a local axis and multiplied by scale.
    ''' </summary>
    Public Function MNQplot(ByRef v1 As Double, ByRef v2 As Double, ByVal off1 As Double(), ByVal off2 As Double(), ByRef scale As Double, ByRef resIndex As Integer, ByRef n1 As Double(), ByRef n2 As Double(), ByRef n3 As Double(), ByRef color1 As Color, ByRef color2 As Color, ByRef textMNQ As List(Of DigitalText), ByRef textMNQ_a As List(Of GenText3D), ByRef font As font3D) As GraphicsObjectInt

        Dim outGO As New GraphicsObjectInt
        Dim pos1(2), pos2(2) As Double
        pos1(0) = nodei.x + off1(0)
        pos1(1) = nodei.y + off1(1)
        pos1(2) = nodei.z + off1(2)
        pos2(0) = nodej.x + off2(0)
        pos2(1) = nodej.y + off2(1)
        pos2(2) = nodej.z + off2(2)
        Dim n(2) As Double
        ' Q2 and M3 (indices 1 and 4) are drawn along n2 and Q3 and M2 (2 and 5) along n3; axial,
        ' torsion and the displacement indices fall back to n2.
        Select Case resIndex
            Case 0, 1, 3, 4
                ' M
                n = n2
            Case 2, 5
                n = n3

            Case Else
                n = n2
        End Select   ' we don't know which sense to take because resIndex does not dimulate the difference bending-shear

        Dim p1(2), p2(2) As Double
        ' Diagram tips are the offset base points moved by value times scale along n.
        p1(0) = nodei.x + off1(0) + (v1) * scale * n(0)
        p1(1) = nodei.y + off1(1) + (v1) * scale * n(1)
        p1(2) = nodei.z + off1(2) + (v1) * scale * n(2)
        p2(0) = nodej.x + off2(0) + (v2) * scale * n(0)
        p2(1) = nodej.y + off2(1) + (v2) * scale * n(1)
        p2(2) = nodej.z + off2(2) + (v2) * scale * n(2)

        ' Math.Sign returns 0 for zero. So v1 = 0 with v2 = 5 goes to the cross branch with rv = 0
        ' and the cross point at pos1, while two zeros take the plain branch.
        If Math.Sign(v1) = Math.Sign(v2) Then
            ' CROSS CONDITION NOT OCCURRING
            outGO.CreateMNQ(pos1, pos2, p1, p2, color1, color2)
        Else
            ' CROSS CONDITION OCCURRING
            ' CALCULATE CROSS POINT
            Dim rv = Math.Abs(v1) / (Math.Abs(v1) + Math.Abs(v2))
            Dim pm(2) As Double
            ' Zero crossing by linear interpolation. Example: v1 = 3, v2 = -1 gives rv = 3/4, so
            ' the cross point lies three quarters of the way from pos1 to pos2.
            pm(0) = pos1(0) + rv * (pos2(0) - pos1(0))
            pm(1) = pos1(1) + rv * (pos2(1) - pos1(1))
            pm(2) = pos1(2) + rv * (pos2(2) - pos1(2))
            outGO.CreateMNQCross(pos1, pos2, pm, p1, p2, color1, color2)
        End If

        Return outGO
    End Function
    ''' <summary>
    ''' Draws the diagram as ten sub-segments, each appended to graphics with colours from
    ''' beamresults.getColor. Indices 1, 2, 4 and 5 take their values from the closed-form
    ''' distributions, so v1 and v2 are used only for the other indices.
    ''' </summary>
    Public Sub MNQplotMultiPoints(ByRef graphics As List(Of GraphicsObjectInt), ByRef beamresults As EulerBeamResults3D, ByRef v1 As Double, ByRef v2 As Double, ByVal off1 As Double(), ByVal off2 As Double(), ByRef scale As Double, ByRef resIndex As Integer, ByRef n1 As Double(), ByRef n2 As Double(), ByRef n3 As Double(), ByRef color1 As Color, ByRef color2 As Color, ByRef textMNQ As List(Of DigitalText), ByRef textMNQ_a As List(Of GenText3D), ByRef font As font3D)


        Dim pos1(2), pos2(2) As Double
        pos1(0) = nodei.x + off1(0)
        pos1(1) = nodei.y + off1(1)
        pos1(2) = nodei.z + off1(2)
        pos2(0) = nodej.x + off2(0)
        pos2(1) = nodej.y + off2(1)
        pos2(2) = nodej.z + off2(2)
        Dim n(2) As Double
        ' The axis choice matches MNQplot, so both plotting methods offset the same result toward
        ' the same side.
        Select Case resIndex
            Case 0, 1, 3, 4
                ' M
                n = n2

            Case 2, 5
                n = n3

            Case Else
                n = n2
        End Select

        Dim p1(2), p2(2) As Double
        p1(0) = nodei.x + off1(0) + (v1) * scale * n(0)
        p1(1) = nodei.y + off1(1) + (v1) * scale * n(1)
        p1(2) = nodei.z + off1(2) + (v1) * scale * n(2)
        p2(0) = nodej.x + off2(0) + (v2) * scale * n(0)
        p2(1) = nodej.y + off2(1) + (v2) * scale * n(1)
        p2(2) = nodej.z + off2(2) + (v2) * scale * n(2)


        ' i runs over ten segments; segment i spans fractions i/N_ref to (i+1)/N_ref of the
        ' element.
        For i = 0 To 9
            Dim outGO As New GraphicsObjectInt
            Dim vd1, vd2 As Double
            Dim L As Double = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2 + (nodei.z - nodej.z) ^ 2)
            ' Shears and bending moments use the exact linear or quadratic distributions from the
            ' current end forces and gw. Example: L = 5, i = 3 evaluates at 1.5 and 2.0.
            Select Case resIndex
                Case 1 ' Q2
                    vd1 = getQ2(L * i / N_ref, n2)
                    vd2 = getQ2(L * (i + 1) / N_ref, n2)

                Case 2 ' Q3
                    vd1 = getQ3(L * i / N_ref, n3)
                    vd2 = getQ3(L * (i + 1) / N_ref, n3)

                Case 4 ' M3
                    vd1 = getM3(L * i / N_ref, n2)
                    vd2 = getM3(L * (i + 1) / N_ref, n2)

                Case 5 ' M2
                    vd1 = getM2(L * i / N_ref, n3)
                    vd2 = getM2(L * (i + 1) / N_ref, n3)

                Case Else
                    ' Other results are linearly interpolated between the end values. Example: v1
                    ' = 2, v2 = 12, i = 3 gives 5 and 6.
                    vd1 = v1 + (v2 - v1) * i / N_ref
                    vd2 = v1 + (v2 - v1) * (i + 1) / N_ref
            End Select


            Dim lv1 As Double = nodei.x
            Dim pos1mod(2), pos2mod(2) As Double
            ' Segment endpoints are interpolated along the offset base line rather than between
            ' the raw nodes, so the offsets carry into each segment.
            pos1mod(0) = pos1(0) + i * (pos2(0) - pos1(0)) / N_ref
            pos1mod(1) = pos1(1) + i * (pos2(1) - pos1(1)) / N_ref
            pos1mod(2) = pos1(2) + i * (pos2(2) - pos1(2)) / N_ref
            pos2mod(0) = pos1(0) + (i + 1) * (pos2(0) - pos1(0)) / N_ref
            pos2mod(1) = pos1(1) + (i + 1) * (pos2(1) - pos1(1)) / N_ref
            pos2mod(2) = pos1(2) + (i + 1) * (pos2(2) - pos1(2)) / N_ref
            Dim c1, c2 As Color
            ' Each segment end is coloured by its own value, so colour varies along the element.
            c1 = beamresults.getColor(vd1, resIndex)
            c2 = beamresults.getColor(vd2, resIndex)
            Dim p1mod(2), p2mod(2) As Double
            p1mod(0) = pos1mod(0) + vd1 * scale * n(0)
            p1mod(1) = pos1mod(1) + vd1 * scale * n(1)
            p1mod(2) = pos1mod(2) + vd1 * scale * n(2)
            p2mod(0) = pos2mod(0) + vd2 * scale * n(0)
            p2mod(1) = pos2mod(1) + vd2 * scale * n(1)
            p2mod(2) = pos2mod(2) + vd2 * scale * n(2)

            ' The sign test runs per segment, so a zero crossing inside the span is split within
            ' the segment that contains it, using the same rv interpolation as MNQplot.
            If Math.Sign(vd1) = Math.Sign(vd2) Then
                ' CROSS CONDITION NOT OCCURRING
                outGO.CreateMNQ(pos1mod, pos2mod, p1mod, p2mod, c1, c2)
            Else


                ' CROSS CONDITION OCCURRING
                ' CALCULATE CROSS POINT
                Dim rv = Math.Abs(vd1) / (Math.Abs(vd1) + Math.Abs(vd2))
                Dim pm(2) As Double
                pm(0) = pos1mod(0) + rv * (pos2mod(0) - pos1mod(0))
                pm(1) = pos1mod(1) + rv * (pos2mod(1) - pos1mod(1))
                pm(2) = pos1mod(2) + rv * (pos2mod(2) - pos1mod(2))
                outGO.CreateMNQCross(pos1mod, pos2mod, pm, p1mod, p2mod, c1, c2)

            End If
            ' One GraphicsObjectInt per segment is added, so each call adds ten entries to the
            ' list.
            graphics.Add(outGO)


        Next


    End Sub
End Class
''' <summary>
''' Two-node spring with three translational stiffnesses and no result storage.
''' </summary>
Public Class FEspring3DOFelastic3D
    Public eleid As Integer
    Public nodei, nodej As FEnode3D
    Public Kx, Ky, Kz As Double

    Sub New(ByRef eleid As Integer, ByRef nodei As FEnode3D, ByRef nodej As FEnode3D, ByRef Kx As Double, ByRef Ky As Double, ByRef Kz As Double)
        Me.eleid = eleid
        Me.nodei = nodei
        Me.nodej = nodej
        Me.Kx = Kx
        Me.Ky = Ky
        Me.Kz = Kz

    End Sub
    Sub record(ByRef outputfile As StreamWriter)
        ' One line of the form ElasticSpring3Dofs3D nodei nodej Kx Ky Kz.
        outputfile.WriteLine("ElasticSpring3Dofs3D " & nodei.id & " " & nodej.id & " " & Kx & " " & Ky & " " & Kz)
    End Sub
End Class
''' <summary>
''' Two-node spring with three translational and three rotational stiffnesses.
''' </summary>
Public Class FEspring6DOFelastic3D
    Public eleid As Integer
    Public nodei, nodej As FEnode3D
    Public Kx, Ky, Kz, Krx, Kry, Krz As Double
    Sub New(ByRef eleid As Integer, ByRef nodei As FEnode3D, ByRef nodej As FEnode3D, ByRef Kx As Double, ByRef Ky As Double, ByRef Kz As Double, ByRef Krx As Double, ByRef Kry As Double, ByRef Krz As Double)
        Me.eleid = eleid
        Me.nodei = nodei
        Me.nodej = nodej
        Me.Kx = Kx
        Me.Ky = Ky
        Me.Kz = Kz
        Me.Krx = Krx
        Me.Kry = Kry
        Me.Krz = Krz

    End Sub
    Sub record(ByRef outputfile As StreamWriter)
        ' One line of the form ElasticSpring6Dofs3D nodei nodej Kx Ky Kz Krx Kry Krz, in that
        ' order.
        outputfile.WriteLine("ElasticSpring6Dofs3D " & nodei.id & " " & nodej.id & " " & Kx & " " & Ky & " " & Kz & " " & Krx & " " & Kry & " " & Krz)
    End Sub
End Class

''' <summary>
''' Axial-only two-node element; of the end forces it stores only the axial pair N.
''' </summary>
Public Class FEcable3D
    Public eleid As Integer
    Public nodei, nodej As FEnode3D
    Public A, E As Double
    Public N(1) As Double
    Sub New(ByRef eleid As Integer, ByRef nodei As FEnode3D, ByRef nodej As FEnode3D, ByRef A As Double, ByRef E As Double)
        Me.eleid = eleid
        Me.nodei = nodei
        Me.nodej = nodej
        Me.A = A
        Me.E = E

    End Sub
    Sub record(ByRef outputfile As StreamWriter)
        ' Written as Cable3D nodei nodej E A, with E before A, unlike the constructor's A, E
        ' order.
        outputfile.WriteLine("Cable3D " & nodei.id & " " & nodej.id & " " & E & " " & A)
    End Sub
    ''' <summary>
    ''' Same index scheme as the beam's getValue, but indices 1 to 5 give zeros because a cable
    ''' carries no shear, torsion or bending; unmatched indices leave v1 and v2 unchanged.
    ''' </summary>
    Public Sub getValue(ByRef v1 As Double, ByRef v2 As Double, ByRef resIndex As Integer)
        If resIndex = 0 Then
            v1 = N(0)
            v2 = N(1)
        ElseIf resIndex = 1 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 2 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 3 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 4 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 5 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 6 Then
            v1 = nodei.ux
            v2 = nodej.ux
        ElseIf resIndex = 7 Then
            v1 = nodei.uy
            v2 = nodej.uy
        ElseIf resIndex = 8 Then
            v1 = nodei.uz
            v2 = nodej.uz
        ElseIf resIndex = 9 Then
            v1 = nodei.rx
            v2 = nodej.rx
        ElseIf resIndex = 10 Then
            v1 = nodei.ry
            v2 = nodej.ry
        ElseIf resIndex = 11 Then
            v1 = nodei.rz
            v2 = nodej.rz

        End If
    End Sub
    ''' <summary>
    ''' Same single-span diagram as the beam's MNQplot, without the text and font arguments.
    ''' </summary>
    Public Function MNQplot(ByRef v1 As Double, ByRef v2 As Double, ByVal off1 As Double(), ByVal off2 As Double(), ByRef scale As Double, ByRef resIndex As Integer, ByRef n1 As Double(), ByRef n2 As Double(), ByRef n3 As Double(), ByRef color1 As Color, ByRef color2 As Color) As GraphicsObjectInt

        Dim outGO As New GraphicsObjectInt
        Dim pos1(2), pos2(2) As Double
        pos1(0) = nodei.x + off1(0)
        pos1(1) = nodei.y + off1(1)
        pos1(2) = nodei.z + off1(2)
        pos2(0) = nodej.x + off2(0)
        pos2(1) = nodej.y + off2(1)
        pos2(2) = nodej.z + off2(2)
        Dim n(2) As Double
        ' The cable's diagram direction is always -n2, the reverse of the truss and of the beam's
        ' default side, whatever the result index.
        n(0) = -n2(0)
        n(1) = -n2(1)
        n(2) = -n2(2)
        Dim p1(2), p2(2) As Double
        p1(0) = nodei.x + off1(0) + (v1) * scale * n(0)
        p1(1) = nodei.y + off1(1) + (v1) * scale * n(1)
        p1(2) = nodei.z + off1(2) + (v1) * scale * n(2)
        p2(0) = nodej.x + off2(0) + (v2) * scale * n(0)
        p2(1) = nodej.y + off2(1) + (v2) * scale * n(1)
        p2(2) = nodej.z + off2(2) + (v2) * scale * n(2)

        If Math.Sign(v1) = Math.Sign(v2) Then
            ' CROSS CONDITION NOT OCCURRING
            outGO.CreateMNQ(pos1, pos2, p1, p2, color1, color2)
        Else
            ' CROSS CONDITION OCCURRING
            ' CALCULATE CROSS POINT
            Dim rv = Math.Abs(v1) / (Math.Abs(v1) + Math.Abs(v2))
            Dim pm(2) As Double
            pm(0) = pos1(0) + rv * (pos2(0) - pos1(0))
            pm(1) = pos1(1) + rv * (pos2(1) - pos1(1))
            pm(2) = pos1(2) + rv * (pos2(2) - pos1(2))
            outGO.CreateMNQCross(pos1, pos2, pm, p1, p2, color1, color2)
        End If

        Return outGO
    End Function
End Class
''' <summary>
''' Axial-only two-node element with an optional tension flag written to its record line.
''' </summary>
Public Class FEtruss3D
    Public eleid As Integer
    Public nodei, nodej As FEnode3D
    Public A, E As Double
    Public N(1) As Double
    ''' <summary>
    ''' When set, record appends a True token to the line; otherwise the line ends after A.
    ''' </summary>
    Public hasTension As Boolean = False
    Sub New(ByRef eleid As Integer, ByRef nodei As FEnode3D, ByRef nodej As FEnode3D, ByRef A As Double, ByRef E As Double)
        Me.eleid = eleid
        Me.nodei = nodei
        Me.nodej = nodej
        Me.A = A
        Me.E = E
    End Sub
    Sub record(ByRef outputfile As StreamWriter)
        If hasTension Then
            outputfile.WriteLine("Truss3D " & nodei.id & " " & nodej.id & " " & E & " " & A & " True")
        Else
            outputfile.WriteLine("Truss3D " & nodei.id & " " & nodej.id & " " & E & " " & A)

        End If


    End Sub
    ''' <summary>
    ''' Identical mapping to the cable's getValue: axial pair for 0, zeros for 1 to 5, node
    ''' translations and rotations for 6 to 11.
    ''' </summary>
    Public Sub getValue(ByRef v1 As Double, ByRef v2 As Double, ByRef resIndex As Integer)
        If resIndex = 0 Then
            v1 = N(0)
            v2 = N(1)
        ElseIf resIndex = 1 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 2 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 3 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 4 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 5 Then
            v1 = 0
            v2 = 0
        ElseIf resIndex = 6 Then
            v1 = nodei.ux
            v2 = nodej.ux
        ElseIf resIndex = 7 Then
            v1 = nodei.uy
            v2 = nodej.uy
        ElseIf resIndex = 8 Then
            v1 = nodei.uz
            v2 = nodej.uz
        ElseIf resIndex = 9 Then
            v1 = nodei.rx
            v2 = nodej.rx
        ElseIf resIndex = 10 Then
            v1 = nodei.ry
            v2 = nodej.ry
        ElseIf resIndex = 11 Then
            v1 = nodei.rz
            v2 = nodej.rz
        End If
    End Sub
    ''' <summary>
    ''' Single-span diagram like the cable's, but drawn on the +n2 side.
    ''' </summary>
    Public Function MNQplot(ByRef v1 As Double, ByRef v2 As Double, ByVal off1 As Double(), ByVal off2 As Double(), ByRef scale As Double, ByRef resIndex As Integer, ByRef n1 As Double(), ByRef n2 As Double(), ByRef n3 As Double(), ByRef color1 As Color, ByRef color2 As Color) As GraphicsObjectInt

        Dim outGO As New GraphicsObjectInt
        Dim pos1(2), pos2(2) As Double
        pos1(0) = nodei.x + off1(0)
        pos1(1) = nodei.y + off1(1)
        pos1(2) = nodei.z + off1(2)
        pos2(0) = nodej.x + off2(0)
        pos2(1) = nodej.y + off2(1)
        pos2(2) = nodej.z + off2(2)
        Dim n(2) As Double
        ' n takes the n2 array itself rather than a copy; it is only read here.
        n = n2

        Dim p1(2), p2(2) As Double
        p1(0) = nodei.x + off1(0) + (v1) * scale * n(0)
        p1(1) = nodei.y + off1(1) + (v1) * scale * n(1)
        p1(2) = nodei.z + off1(2) + (v1) * scale * n(2)
        p2(0) = nodej.x + off2(0) + (v2) * scale * n(0)
        p2(1) = nodej.y + off2(1) + (v2) * scale * n(1)
        p2(2) = nodej.z + off2(2) + (v2) * scale * n(2)

        If Math.Sign(v1) = Math.Sign(v2) Then
            ' CROSS CONDITION NOT OCCURRING
            outGO.CreateMNQ(pos1, pos2, p1, p2, color1, color2)
        Else
            ' CROSS CONDITION OCCURRING
            ' CALCULATE CROSS POINT
            Dim rv = Math.Abs(v1) / (Math.Abs(v1) + Math.Abs(v2))
            Dim pm(2) As Double
            pm(0) = pos1(0) + rv * (pos2(0) - pos1(0))
            pm(1) = pos1(1) + rv * (pos2(1) - pos1(1))
            pm(2) = pos1(2) + rv * (pos2(2) - pos1(2))
            outGO.CreateMNQCross(pos1, pos2, pm, p1, p2, color1, color2)
        End If


        Return outGO
    End Function
End Class
Public Class FEfoundationSolid3D



End Class


End Namespace
