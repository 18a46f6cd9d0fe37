' Models a ten-node quadratic tetrahedral element made of four corner nodes N1 to N4 and six edge
' nodes N5 to N10. The constructor caches geometry taken from the corners: centroid, bounding box,
' enclosing sphere, face centres, face areas and signed volume. The point queries IsWithin,
' getBarycentric and the interpolators reuse that geometry through ComputeBarycentricCoordinates.
' A second group evaluates the quadratic shape functions, their derivatives and the inverse
' Jacobian at four Gauss points, and UpdateStresses spreads the per-Gauss-point result arrays onto
' the nodes. The record methods write element and load lines to a text stream, the render methods
' build triangle meshes, and all of them share one face numbering 0 to 3.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics

Namespace DEEPEX2014
''' <summary>
''' Tetrahedral FE element.
''' </summary>
Public Class FEquadTetrahedral3D

    ''' <summary>
    ''' nodes
    ''' </summary>
    Public N1 As FEnode3D
    Public N2 As FEnode3D
    Public N3 As FEnode3D
    Public N4 As FEnode3D
    ''' <summary>
    ''' N5 to N10 are the edge nodes, as the shape functions Ni and UpdateStresses place them: N5 on
    ''' N1-N2, N6 on N2-N3, N7 on N1-N3, N8 on N1-N4, N9 on N2-N4 and N10 on N3-N4. The cached
    ''' geometry, the barycentric tests and the linear interpolators use only N1 to N4.
    ''' </summary>
    Public N5 As FEnode3D
    Public N6 As FEnode3D
    Public N7 As FEnode3D
    Public N8 As FEnode3D
    Public N9 As FEnode3D
    Public N10 As FEnode3D


    ''' <summary>
    ''' Body loads (self weight loads: x, y, z body loads in kN/m3). W=Mass*g
    ''' </summary>
    Public wx As Double
    ''' <summary>
    ''' wx, wy and wz are written unchanged by the one-argument recordBodyLoad; nothing in this
    ''' class computes them from rho.
    ''' </summary>
    Public wy As Double
    Public wz As Double

    ''' <summary>
    ''' matId is kept zero-based here; record writes it as matId + 1.
    ''' </summary>
    Public matId As Integer                             'Material ID
    Public eleId As Integer                                  'element ID

    ''' <summary>
    ''' Centroid of the four corner nodes, set once in the constructor and used as the centre of the
    ''' Rc sphere in IsWithin. getXYZgp declares locals with the same names, so it leaves these
    ''' fields alone.
    ''' </summary>
    Public xc As Double, yc As Double, zc As Double
    Public Rc As Double                                 'containing sphere radious
    ''' <summary>
    ''' Entry k is the centroid of face k: 0 is N1-N2-N3, 1 is N1-N2-N4, 2 is N1-N3-N4 and 3 is
    ''' N2-N3-N4. area, the traction writers and NodesOfFace use the same face ids.
    ''' </summary>
    Public xcf() As Double = New Double(3) {}           'face barycenter
    Public ycf() As Double = New Double(3) {}
    Public zcf() As Double = New Double(3) {}
    ''' <summary>
    ''' Axis-aligned box around the corner nodes only; edge nodes are not included, so it bounds the
    ''' straight-edged tetrahedron.
    ''' </summary>
    Public Xmin As Double, Xmax As Double, Ymin As Double, Ymax As Double, Zmin As Double, Zmax As Double
    ''' <summary>
    ''' Face areas in the same index order as xcf, used to turn a face traction into nodal point
    ''' loads.
    ''' </summary>
    Public area() As Double = New Double(3) {}          'faces areas
    '**************MATERIAL PROPERTIES OF THE ELEMENT**********************************
    Public Kx As Double
    ''' <summary>
    ''' Kx, Ky, Kz and rho are only echoed to the output line by record within this class.
    ''' </summary>
    Public Ky As Double
    Public Kz As Double
    Public Ko As Double
    Public rho As Double                                'density kg/m3
    '**************MATERIAL PROPERTIES OF THE ELEMENT****************************************

    'COMPUTED parameters#
    Public Volume As Double                 'Volume of the element
    'Variables ft GA analysis
    Public Active() As Boolean              'active flag of integration point 
    ''' <summary>
    ''' Each result array holds one value per Gauss point, and index k matches getXYZgp(k).
    ''' UpdateStresses sends indices 0, 1, 2, 3 to corners N2, N3, N4, N1, which are the corners
    ''' with the largest barycentric weight at those points.
    ''' </summary>
    Public Sxx() As Double = New Double(3) {}
    Public Syy() As Double = New Double(3) {}
    Public Szz() As Double = New Double(3) {}
    Public Sxy() As Double = New Double(3) {}
    Public Syz() As Double = New Double(3) {}
    Public Szx() As Double = New Double(3) {}
    ''' <summary>
    ''' Pexc and Psteady use the same per-Gauss-point layout; Psteady and Head reach the nodes in
    ''' UpdateStresses only when updateSteadyWater is True.
    ''' </summary>
    Public Pexc() As Double = New Double(3) {}
    Public Psteady() As Double = New Double(3) {}
    Public Head() As Double = New Double(3) {}                      'Total head from steady state flow
    Public Qx() As Double = New Double(3) {}
    Public Qy() As Double = New Double(3) {}
    Public Qabs() As Double = New Double(3) {}
    Public state() As Double = New Double(3) {}    'state of the FE (0 non-active, 1 active)
    ''' <summary>
    ''' FailureRatio and lodeAngle are spread to nodes the same way as the stresses.
    ''' </summary>
    Public FailureRatio() As Double = New Double(3) {}
    Public lodeAngle() As Double = New Double(3) {}
    ''' <summary>
    ''' Cleared by updateState; no method in this class adds to it.
    ''' </summary>
    Public StatesgraphicsObject As New List(Of GraphicsObjectInt)

    ''' <summary>
    ''' Tetrahedral FE constructor
    ''' </summary>
    Public Sub New(ByRef N1 As FEnode3D, ByRef N2 As FEnode3D, ByRef N3 As FEnode3D, ByRef N4 As FEnode3D, ByRef N5 As FEnode3D, ByRef N6 As FEnode3D, ByRef N7 As FEnode3D, ByRef N8 As FEnode3D, ByRef N9 As FEnode3D, ByRef N10 As FEnode3D)

        ' The cached geometry below is computed once here from N1 to N4, and no other method in
        ' this class refreshes it.
        Me.N1 = N1
        Me.N2 = N2
        Me.N3 = N3
        Me.N4 = N4
        Me.N5 = N5
        Me.N6 = N6
        Me.N7 = N7
        Me.N8 = N8
        Me.N9 = N9
        Me.N10 = N10

        ' For the unit tetrahedron with corners at the origin, (1,0,0), (0,1,0) and (0,0,1), the
        ' centroid is (0.25, 0.25, 0.25).
        xc = (N1.x + N2.x + N3.x + N4.x) / 4.0
        yc = (N1.y + N2.y + N3.y + N4.y) / 4.0
        zc = (N1.z + N2.z + N3.z + N4.z) / 4.0

        Xmin = Math.Min(Math.Min(N1.x, N2.x), Math.Min(N3.x, N4.x))
        Ymin = Math.Min(Math.Min(N1.y, N2.y), Math.Min(N3.y, N4.y))
        Zmin = Math.Min(Math.Min(N1.z, N2.z), Math.Min(N3.z, N4.z))
        Xmax = Math.Max(Math.Max(N1.x, N2.x), Math.Max(N3.x, N4.x))
        Ymax = Math.Max(Math.Max(N1.y, N2.y), Math.Max(N3.y, N4.y))
        Zmax = Math.Max(Math.Max(N1.z, N2.z), Math.Max(N3.z, N4.z))

        ' The face order set here defines the face ids used by every face-based method below.
        xcf(0) = (N1.x + N2.x + N3.x) / 3.0
        ycf(0) = (N1.y + N2.y + N3.y) / 3.0
        zcf(0) = (N1.z + N2.z + N3.z) / 3.0
        xcf(1) = (N1.x + N2.x + N4.x) / 3.0
        ycf(1) = (N1.y + N2.y + N4.y) / 3.0
        zcf(1) = (N1.z + N2.z + N4.z) / 3.0
        xcf(2) = (N1.x + N3.x + N4.x) / 3.0
        ycf(2) = (N1.y + N3.y + N4.y) / 3.0
        zcf(2) = (N1.z + N3.z + N4.z) / 3.0
        xcf(3) = (N2.x + N3.x + N4.x) / 3.0
        ycf(3) = (N2.y + N3.y + N4.y) / 3.0
        zcf(3) = (N2.z + N3.z + N4.z) / 3.0

        'containing sphere radius of the tetrahedral
        Rc = Math.Sqrt((xc - N1.x) ^ 2 + (yc - N1.y) ^ 2 + (zc - N1.z) ^ 2)
        ' Rc is the largest centroid-to-corner distance, so the sphere holds all four corners and
        ' therefore the whole straight-edged tetrahedron, which lets IsWithin reject far points
        ' cheaply. For the unit tetrahedron the distance to the origin is about 0.433 and to
        ' (1,0,0) about 0.829, so Rc is 0.829.
        Rc = Math.Max(Rc, Math.Sqrt((xc - N2.x) ^ 2 + (yc - N2.y) ^ 2 + (zc - N2.z) ^ 2))
        Rc = Math.Max(Rc, Math.Sqrt((xc - N3.x) ^ 2 + (yc - N3.y) ^ 2 + (zc - N3.z) ^ 2))
        Rc = Math.Max(Rc, Math.Sqrt((xc - N4.x) ^ 2 + (yc - N4.y) ^ 2 + (zc - N4.z) ^ 2))

        ' Arguments go as the three x values, then the three y values, then the three z values,
        ' not point by point.
        area(0) = FaceArea(N1.x, N2.x, N3.x, N1.y, N2.y, N3.y, N1.z, N2.z, N3.z)
        area(1) = FaceArea(N1.x, N2.x, N4.x, N1.y, N2.y, N4.y, N1.z, N2.z, N4.z)
        area(2) = FaceArea(N1.x, N3.x, N4.x, N1.y, N3.y, N4.y, N1.z, N3.z, N4.z)
        area(3) = FaceArea(N2.x, N3.x, N4.x, N2.y, N3.y, N4.y, N2.z, N3.z, N4.z)

        ' Signed result: the unit tetrahedron in N1, N2, N3, N4 order gives +1/6, because N4 lies
        ' on the right-hand-rule side of face N1-N2-N3.
        Volume = Vol()


    End Sub

    ''' <summary>
    ''' Builds a new element from copies of all ten nodes, so the constructor recomputes the
    ''' geometry. matId, eleId, material values, body loads and result arrays are not carried over
    ''' and start at their defaults. No return type is declared, so callers receive an Object.
    ''' </summary>
    Public Function copyme()
        'copy the element
        Dim N1cop As FEnode3D = N1.copyme
        Dim N2cop As FEnode3D = N2.copyme
        Dim N3cop As FEnode3D = N3.copyme
        Dim N4cop As FEnode3D = N4.copyme
        Dim N5cop As FEnode3D = N5.copyme
        Dim N6cop As FEnode3D = N6.copyme
        Dim N7cop As FEnode3D = N7.copyme
        Dim N8cop As FEnode3D = N8.copyme
        Dim N9cop As FEnode3D = N9.copyme
        Dim N10cop As FEnode3D = N10.copyme
        Dim sliceCopy As New FEquadTetrahedral3D(N1cop, N2cop, N3cop, N4cop,
                                            N5cop, N6cop, N7cop, N8cop, N9cop, N10cop)

        Return sliceCopy
    End Function
    ''' <summary>
    ''' Returns the barycentric weights of the point for N1, N2, N3, N4 in that order. They sum to 1
    ''' up to rounding, and some are negative when the point lies outside.
    ''' </summary>
    Public Function getBarycentric(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double) As Double()
        Dim Alpha As Double
        Dim Beta As Double
        Dim Gamma As Double
        Dim Delta As Double
        ' The point is wrapped in a temporary node so ComputeVolume can read its coordinates.
        Dim p As New FEnode3D(0, xp, yp, zp, 0)
        'Next, calculate volume of tetrahedrons PBCD, PACD, PABD and ABCD
        ComputeBarycentricCoordinates(p, Alpha, Beta, Gamma, Delta)
        Return {Alpha, Beta, Gamma, Delta}
    End Function

    ''' <summary>
    ''' Two-stage containment test. Points farther from the centroid than Rc + 1e-5 are rejected
    ''' without computing volumes; the rest go to the barycentric test. Points within tolerance of a
    ''' face count as inside, so a point on a face shared by two elements is reported by both.
    ''' </summary>
    Public Function IsWithin(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Boolean
        Dim Rbar As Double = Math.Sqrt((x - xc) ^ 2 + (y - yc) ^ 2 + (z - zc) ^ 2)
        If Rbar <= Rc + 0.00001 Then
            If IsPointInsideTetrahedron(x, y, z) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' The point counts as inside when all four barycentric weights are at least -1e-5, which
    ''' admits points on faces, edges and corners. At the centroid each weight is 0.25; at corner N1
    ''' the weights are 1, 0, 0, 0.
    ''' </summary>
    Public Function IsPointInsideTetrahedron(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Boolean
        Dim a As Double
        Dim b As Double
        Dim c As Double
        Dim d As Double
        Dim p As New FEnode3D(0, x, y, z, 0)
        'Next, calculate volume of tetrahedrons PBCD, PACD, PABD and ABCD
        ComputeBarycentricCoordinates(p, a, b, c, d)
        If a >= -0.00001 AndAlso b >= -0.00001 AndAlso c >= -0.00001 AndAlso d >= -0.00001 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Each ComputeVolume call pairs one face with the query point as apex, giving the signed
    ''' volume of the sub-tetrahedron opposite one corner. The four faces are wound consistently, so
    ''' the four volumes add up to the element's signed volume for any point. The ratios are
    ''' therefore true barycentric weights inside and outside, whatever the sign of the corner
    ''' ordering. Alpha, Beta, Gamma and Delta weight N1, N2, N3 and N4: the face without N1 gives
    ''' Alpha, and so on.
    ''' </summary>
    Public Sub ComputeBarycentricCoordinates(ByRef p As FEnode3D, ByRef Alpha As Double, ByRef Beta As Double, ByRef Gamma As Double, ByRef Delta As Double)
        'This function calculates the volume of a tetrahedron and uses it to find all four barycentric coordinates for a given test point P inside tetrahedron ABCD.
        'Calculate volumes of four tetrahedrons contained within ABCD
        Dim V_PBCD As Double = ComputeVolume(N1, N2, N3, p)
        Dim V_PACD As Double = ComputeVolume(N1, N3, N4, p)
        Dim V_PABD As Double = ComputeVolume(N1, N4, N2, p)
        Dim V_PABC As Double = ComputeVolume(N3, N2, N4, p)
        'Sum of all volumes
        Dim V_ABCD As Double = V_PBCD + V_PACD + V_PABD + V_PABC
        'Barcentric coordinates are equal to the ratio of each tetrahadron's volume to the volume of ABCD
        Alpha = V_PABC / V_ABCD
        Beta = V_PACD / V_ABCD
        Gamma = V_PABD / V_ABCD
        Delta = V_PBCD / V_ABCD
    End Sub

    ''' <summary>
    ''' Signed volume of the tetrahedron with base A, B, C and apex P, computed as the triple
    ''' product (B-A)×(C-A)·(P-A) divided by 6. With A at the origin, B=(1,0,0), C=(0,1,0) and
    ''' P=(0,0,1), the cross product is (0,0,1), the dot product is 1 and the result is 1/6. Moving
    ''' P below the base flips the sign.
    ''' </summary>
    Public Function ComputeVolume(ByVal A As FEnode3D, ByVal B As FEnode3D, ByVal C As FEnode3D, ByVal P As FEnode3D) As Double
        'This function calculates the volume of a tetrahedron.
        'Calculate volume of a tetrahedron defined by a face ABC and vertex P using the mixed product
        Dim mixedproduct As Double()
        mixedproduct = LinearAlgebra3D.crossproduct3D(New Double(2) {B.x - A.x, B.y - A.y, B.z - A.z}, New Double(2) {C.x - A.x, C.y - A.y, C.z - A.z})
        Return LinearAlgebra3D.dotproduct3D(mixedproduct, New Double(2) {P.x - A.x, P.y - A.y, P.z - A.z}) / 6.0
    End Function


    ''' <summary>
    ''' Interpolates a field at a point with the corners' linear barycentric weights. Codes 6, 7 and
    ''' 8 use ux, uy and uz of N1 to N4, and code 15 uses the displacement length. Codes 0 to 5 use
    ''' Sxx, Syy, Szz, Sxy, Szx and Syz, weighting array indices 0 to 3 by Alpha to Delta. Any other
    ''' code returns 0. The point is not checked against the element, so outside points get
    ''' extrapolated values.
    ''' </summary>
    Public Function InterpolateValue(ByRef ValueType As Integer, ByRef x As Double, ByRef y As Double, ByRef z As Double) As Double
        Dim value As Double
        Dim Alpha As Double
        Dim Beta As Double
        Dim Gamma As Double
        Dim Delta As Double
        Dim p As New FEnode3D(0, x, y, z, 0)
        'Next, calculate volume of tetrahedrons PBCD, PACD, PABD and ABCD
        ComputeBarycentricCoordinates(p, Alpha, Beta, Gamma, Delta)
        Select Case ValueType
            Case 6
                value = N1.ux * Alpha + N2.ux * Beta + N3.ux * Gamma + N4.ux * Delta
            Case 7
                value = N1.uy * Alpha + N2.uy * Beta + N3.uy * Gamma + N4.uy * Delta
            Case 8
                value = N1.uz * Alpha + N2.uz * Beta + N3.uz * Gamma + N4.uz * Delta
            ' Weights the corner lengths rather than taking the length of the interpolated vector.
            ' At the midpoint between corners displaced (1,0,0) and (-1,0,0), this gives 1, not 0.
            Case 15
                value = norm({N1.ux, N1.uy, N1.uz}) * Alpha + norm({N2.ux, N2.uy, N2.uz}) * Beta + norm({N3.ux, N3.uy, N3.uz}) * Gamma + norm({N4.ux, N4.uy, N4.uz}) * Delta
            Case 0
                value = Sxx(0) * Alpha + Sxx(1) * Beta + Sxx(2) * Gamma + Sxx(3) * Delta
            Case 1
                value = Syy(0) * Alpha + Syy(1) * Beta + Syy(2) * Gamma + Syy(3) * Delta
            Case 2
                value = Szz(0) * Alpha + Szz(1) * Beta + Szz(2) * Gamma + Szz(3) * Delta
            Case 3
                value = Sxy(0) * Alpha + Sxy(1) * Beta + Sxy(2) * Gamma + Sxy(3) * Delta
            Case 4
                value = Szx(0) * Alpha + Szx(1) * Beta + Szx(2) * Gamma + Szx(3) * Delta
            Case 5
                value = Syz(0) * Alpha + Syz(1) * Beta + Syz(2) * Gamma + Syz(3) * Delta
        End Select

        Return value
    End Function

    ''' <summary>
    ''' Euclidean length of the first three entries; no return type is declared, so the result comes
    ''' back as an Object.
    ''' </summary>
    Public Function norm(ByRef v() As Double)
        Return Math.Sqrt(v(0) ^ 2 + v(1) ^ 2 + v(2) ^ 2)
    End Function

    ''' <summary>
    ''' Linear interpolation of the displacement vector from the four corners only; edge-node
    ''' displacements do not contribute, unlike in the quadratic shape functions Ni. Returns a new
    ''' three-entry array in x, y, z order.
    ''' </summary>
    Public Function InterpolateDisplacement3D(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Double()
        Dim Alpha As Double
        Dim Beta As Double
        Dim Gamma As Double
        Dim Delta As Double
        Dim disp() As Double
        Dim p As New FEnode3D(0, x, y, z, 0)
        'Next, calculate volume of tetrahedrons PBCD, PACD, PABD and ABCD
        ComputeBarycentricCoordinates(p, Alpha, Beta, Gamma, Delta)

        'interpolate displacement
        disp = New Double(2) {}

        disp(0) = N1.ux * Alpha + N2.ux * Beta + N3.ux * Gamma + N4.ux * Delta
        disp(1) = N1.uy * Alpha + N2.uy * Beta + N3.uy * Gamma + N4.uy * Delta
        disp(2) = N1.uz * Alpha + N2.uz * Beta + N3.uz * Gamma + N4.uz * Delta


        Return disp
    End Function

    ''' <summary>
    ''' Writes one space-separated line: the keyword, eleId, the ten node ids in N1 to N10 order,
    ''' the material id, then Kx, Ky, Kz and rho. In VB, + binds tighter than &amp;, so matId + 1 is
    ''' added before joining and the material id comes out one-based.
    ''' </summary>
    Public Sub record(ByRef outputFile As System.IO.StreamWriter)
        'Record the finite element in the text file
        outputFile.WriteLine("TetrahedronQuad " & eleId & " " & N1.id & " " & N2.id & " " & N3.id & " " & N4.id & " " & N5.id & " " & N6.id & " " & N7.id & " " & N8.id & " " & N9.id & " " & N10.id & " " & matId + 1 & " " & Kx & " " & Ky & " " & Kz & " " & rho)
    End Sub
    ''' <summary>
    ''' Writes the stored wx, wy, wz as a BodyLoad3D line.
    ''' </summary>
    Public Sub recordBodyLoad(ByRef outputFile As System.IO.StreamWriter)
        'Record the bodyload
        outputFile.WriteLine("BodyLoad3D " & eleId & " " & wx & " " & wy & " " & wz)
    End Sub
    ''' <summary>
    ''' Writes the same line, but the three components come from w(0) to w(2); the stored wx, wy, wz
    ''' stay unchanged.
    ''' </summary>
    Public Sub recordBodyLoad(ByRef outputFile As System.IO.StreamWriter, ByRef w() As Double)
        'Record the bodyload
        outputFile.WriteLine("BodyLoad3D " & eleId & " " & w(0) & " " & w(1) & " " & w(2))
    End Sub

    ''' <summary>
    ''' Turns a uniform traction (qx, qy, qz) on face faceid into point loads. The total force, q
    ''' times the face area, is split equally over the face's three edge nodes, and the corners get
    ''' nothing. Example: qz = -10 on a face of area 0.5 writes -10 × 0.5 / 3 ≈ -1.667 on each of
    ''' the three lines. A faceid outside 0 to 3 writes nothing.
    ''' </summary>
    Public Sub recordTractionLoad(ByRef outputFile As System.IO.StreamWriter, ByRef faceid As Integer, ByRef qx As Double, ByRef qy As Double, ByRef qz As Double)
        'add load as pointloads
        If faceid = 0 Then
            outputFile.WriteLine("pointload " & N5.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)
            outputFile.WriteLine("pointload " & N6.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)
            outputFile.WriteLine("pointload " & N7.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)

        ElseIf faceid = 1 Then
            outputFile.WriteLine("pointload " & N5.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)
            outputFile.WriteLine("pointload " & N8.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)
            outputFile.WriteLine("pointload " & N9.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)

        ElseIf faceid = 2 Then
            outputFile.WriteLine("pointload " & N7.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)
            outputFile.WriteLine("pointload " & N8.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)
            outputFile.WriteLine("pointload " & N10.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)

        ElseIf faceid = 3 Then
            outputFile.WriteLine("pointload " & N6.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)
            outputFile.WriteLine("pointload " & N9.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)
            outputFile.WriteLine("pointload " & N10.id & " " & qx * area(faceid) / 3 & " " & qy * area(faceid) / 3 & " " & qz * area(faceid) / 3)
        End If
    End Sub

    ''' <summary>
    ''' Adds three arrows, one at each edge node of the face, using the same node choice as
    ''' recordTractionLoad. Each arrow is built from the node position, the per-node force q × area
    ''' / 3, arrow_t, the size scale_Trap × magnitudeshear and red. graphicObjects3D is typed
    ''' Object, so Add is resolved at run time. area(faceid) is read before the branch, so a faceid
    ''' outside 0 to 3 raises an index error.
    ''' </summary>
    Public Sub AddGraphicsTractionLoad(ByRef graphicObjects3D As Object, ByRef faceid As Integer, ByRef qx As Double, ByRef qy As Double, ByRef qz As Double,
                                       ByRef arrow_t As Double, ByRef scale_Trap As Double)
        Dim myarrow1 As New GraphicsObjectInt
        Dim myarrow2 As New GraphicsObjectInt
        Dim myarrow3 As New GraphicsObjectInt

        ' Per-node force magnitude times 20: |q| = 3 on a face of area 2 gives 3 × 2 / 3 × 20 =
        ' 40.
        Dim magnitudeshear = Math.Sqrt(qx ^ 2 + qy ^ 2 + qz ^ 2) * area(faceid) / 3 * 20

        If faceid = 0 Then
            ' Arrow origins are the edge-node coordinates converted to Single.
            myarrow1.createArrow(New Single() {N5.x, N5.y, N5.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow1)
            myarrow2.createArrow(New Single() {N6.x, N6.y, N6.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow2)
            myarrow3.createArrow(New Single() {N7.x, N7.y, N7.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow3)

        ElseIf faceid = 1 Then
            myarrow1.createArrow(New Single() {N5.x, N5.y, N5.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow1)
            myarrow2.createArrow(New Single() {N8.x, N8.y, N8.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow2)
            myarrow3.createArrow(New Single() {N9.x, N9.y, N9.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow3)

        ElseIf faceid = 2 Then
            myarrow1.createArrow(New Single() {N7.x, N7.y, N7.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow1)
            myarrow2.createArrow(New Single() {N8.x, N8.y, N8.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow2)
            myarrow3.createArrow(New Single() {N10.x, N10.y, N10.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow3)

        ElseIf faceid = 3 Then
            myarrow1.createArrow(New Single() {N6.x, N6.y, N6.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow1)
            myarrow2.createArrow(New Single() {N9.x, N9.y, N9.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow2)
            myarrow3.createArrow(New Single() {N10.x, N10.y, N10.z}, New Single() {qx * area(faceid) / 3, qy * area(faceid) / 3, qz * area(faceid) / 3}, arrow_t, scale_Trap * magnitudeshear, Color.Red)
            graphicObjects3D.Add(myarrow3)
        End If

    End Sub
    ''' <summary>
    ''' Handles a non-uniform face load. Each FEpressureField3D component fills a six-entry force
    ''' array for the face's three corners and three edge nodes through getEquivalentNodalForce. Six
    ''' pointload lines follow in the order of the id array, corners first and then edge nodes. A
    ''' faceid outside 0 to 3 writes nothing.
    ''' </summary>
    Public Sub recordTractionLoad_NC(ByRef outputFile As System.IO.StreamWriter, ByRef faceid As Integer, ByRef qx As FEpressureField3D, ByRef qy As FEpressureField3D, ByRef qz As FEpressureField3D)
        'add load as pointloads
        Dim id As Double()
        Dim fx As Double() = New Double(5) {}
        Dim fy As Double() = New Double(5) {}
        Dim fz As Double() = New Double(5) {}

        'get node ids
        If faceid = 0 Then
            'n5 n6 n7
            id = {N1.id, N2.id, N3.id, N5.id, N6.id, N7.id}
            ' fx(i), fy(i) and fz(i) are written against id(i), so the node order passed here must
            ' match the id array line for line.
            qx.getEquivalentNodalForce(N1, N2, N3, N5, N6, N7, fx, area(faceid))
            qy.getEquivalentNodalForce(N1, N2, N3, N5, N6, N7, fy, area(faceid))
            qz.getEquivalentNodalForce(N1, N2, N3, N5, N6, N7, fz, area(faceid))

            For i As Integer = 0 To 5
                outputFile.WriteLine("pointload " & id(i) & " " & fx(i) & " " & fy(i) & " " & fz(i))
            Next

        ElseIf faceid = 1 Then
            'n5 n8 n9
            id = {N1.id, N2.id, N4.id, N5.id, N8.id, N9.id}
            qx.getEquivalentNodalForce(N1, N2, N4, N5, N8, N9, fx, area(faceid))
            qy.getEquivalentNodalForce(N1, N2, N4, N5, N8, N9, fy, area(faceid))
            qz.getEquivalentNodalForce(N1, N2, N4, N5, N8, N9, fz, area(faceid))

            For i As Integer = 0 To 5
                outputFile.WriteLine("pointload " & id(i) & " " & fx(i) & " " & fy(i) & " " & fz(i))
            Next

        ElseIf faceid = 2 Then
            'n7 n8 n10
            id = {N1.id, N3.id, N4.id, N7.id, N8.id, N10.id}
            qx.getEquivalentNodalForce(N1, N3, N4, N7, N8, N10, fx, area(faceid))
            qy.getEquivalentNodalForce(N1, N3, N4, N7, N8, N10, fy, area(faceid))
            qz.getEquivalentNodalForce(N1, N3, N4, N7, N8, N10, fz, area(faceid))

            For i As Integer = 0 To 5
                outputFile.WriteLine("pointload " & id(i) & " " & fx(i) & " " & fy(i) & " " & fz(i))
            Next

        ElseIf faceid = 3 Then
            'n6 n9 n10
            id = {N2.id, N3.id, N4.id, N6.id, N9.id, N10.id}
            qx.getEquivalentNodalForce(N2, N3, N4, N6, N9, N10, fx, area(faceid))
            qy.getEquivalentNodalForce(N2, N3, N4, N6, N9, N10, fy, area(faceid))
            qz.getEquivalentNodalForce(N2, N3, N4, N6, N9, N10, fz, area(faceid))

            For i As Integer = 0 To 5
                outputFile.WriteLine("pointload " & id(i) & " " & fx(i) & " " & fy(i) & " " & fz(i))
            Next

        End If
    End Sub

    ''' <summary>
    ''' Triangle area as half the length of the doubled-area vector. Each det3 is the doubled signed
    ''' area of the triangle projected onto the xy, yz or zx plane, and together they are the
    ''' components of the cross product of two edges. Example: (0,0,0), (1,0,0), (0,1,0) gives
    ''' determinants 1, 0, 0 and an area of 0.5.
    ''' </summary>
    Function FaceArea(ByRef x1 As Double, ByRef x2 As Double, ByRef x3 As Double, ByRef y1 As Double, ByRef y2 As Double, ByRef y3 As Double, ByRef z1 As Double, ByRef z2 As Double, ByRef z3 As Double)
        Dim A(,) As Double = {{x1, y1, 1}, {x2, y2, 1}, {x3, y3, 1}}
        Dim B(,) As Double = {{y1, z1, 1}, {y2, z2, 1}, {y3, z3, 1}}
        Dim C(,) As Double = {{z1, x1, 1}, {z2, x2, 1}, {z3, x3, 1}}
        Return 0.5 * Math.Sqrt(det3(A) ^ 2 + det3(B) ^ 2 + det3(C) ^ 2)
    End Function
    ''' <summary>
    ''' Signed volume as one sixth of the 4×4 determinant whose rows are (1, x, y, z) for N1 to N4,
    ''' so the sign follows the corner ordering. The unit tetrahedron N1=(0,0,0), N2=(1,0,0),
    ''' N3=(0,1,0), N4=(0,0,1) gives a lower-triangular matrix with determinant 1, hence 1/6;
    ''' swapping two corners gives -1/6.
    ''' </summary>
    Function Vol()
        'determinant of the tetrahedron nodes volume=1/6*abs(det4{matrix})
        Dim A(,) As Double = {{1, N1.x, N1.y, N1.z}, {1, N2.x, N2.y, N2.z}, {1, N3.x, N3.y, N3.z}, {1, N4.x, N4.y, N4.z}}
        Return det4(A) / 6
    End Function
    ''' <summary>
    ''' Determinant of a 4×4 array, written out in full as twelve products of two entries times a
    ''' 2×2 minor. Each local is named by the one-based row and column of its entry.
    ''' </summary>
    Function det4(ByRef A(,) As Double)
        Dim a11 As Double = A(0, 0)
        Dim a22 As Double = A(1, 1)
        Dim a33 As Double = A(2, 2)
        Dim a21 As Double = A(1, 0)
        Dim a12 As Double = A(0, 1)
        Dim a13 As Double = A(0, 2)
        Dim a31 As Double = A(2, 0)
        Dim a23 As Double = A(1, 2)
        Dim a32 As Double = A(2, 1)
        Dim a41 As Double = A(3, 0)
        Dim a42 As Double = A(3, 1)
        Dim a43 As Double = A(3, 2)
        Dim a14 As Double = A(0, 3)
        Dim a24 As Double = A(1, 3)
        Dim a34 As Double = A(2, 3)
        Dim a44 As Double = A(3, 3)

        Return a31 * a12 * (a23 * a44 - a43 * a24) - a33 * a12 * (a21 * a44 - a41 * a24) + a34 * a12 * (a21 * a43 - a41 * a23) +
        a11 * a22 * (a33 * a44 - a43 * a34) - a31 * a22 * (a13 * a44 - a43 * a14) + a41 * a22 * (a13 * a34 - a33 * a14) -
        a11 * a32 * (a23 * a44 - a43 * a24) + a13 * a32 * (a21 * a44 - a41 * a24) - a14 * a32 * (a21 * a43 - a41 * a23) +
        a11 * a42 * (a23 * a34 - a33 * a24) - a21 * a42 * (a13 * a34 - a33 * a14) + a31 * a42 * (a13 * a24 - a23 * a14)
    End Function
    ''' <summary>
    ''' Determinant of a 3×3 array by cofactor expansion down the middle column, with locals named
    ''' by one-based row and column.
    ''' </summary>
    Function det3(ByRef A(,) As Double)
        Dim a11 As Double = A(0, 0)
        Dim a22 As Double = A(1, 1)
        Dim a33 As Double = A(2, 2)
        Dim a21 As Double = A(1, 0)
        Dim a12 As Double = A(0, 1)
        Dim a13 As Double = A(0, 2)
        Dim a31 As Double = A(2, 0)
        Dim a23 As Double = A(1, 2)
        Dim a32 As Double = A(2, 1)
        Return -a12 * (a21 * a33 - a31 * a23) - a32 * (a11 * a23 - a21 * a13) + a22 * (a11 * a33 - a31 * a13)
    End Function

    '*************************************************************************************
    '**************Stiffness[K] , Kinematic[C1] and Static[C2] matrix for quadratick tetrahedral********************************
    '*************************************************************************************


    Public Sub getXYZgp(ByRef i As Integer, ByRef x As Double, ByRef y As Double, ByRef z As Double)
        'returns x,y,z node coordinate at gauss point

        Dim L0 As Double
        ' L0, L1 and L2 are the r, s, t coordinates of Gauss point i in the standard four-point
        ' rule for tetrahedra, where 0.5854102 + 3 × 0.1381966 = 1. The point's fourth coordinate,
        ' 1 - r - s - t, is the weight of N1, so points 0, 1, 2 lie toward N2, N3, N4 and point 3
        ' toward N1. Any other i leaves all three at 0, which maps to N1's position.
        Dim L1 As Double
        Dim L2 As Double
        If i = 0 Then
            L0 = 0.5854102
            L1 = 0.1381966
            L2 = 0.1381966
        ElseIf i = 1 Then
            L0 = 0.1381966
            L1 = 0.5854102
            L2 = 0.1381966
        ElseIf i = 2 Then
            L0 = 0.1381966
            L1 = 0.1381966
            L2 = 0.5854102
        ElseIf i = 3 Then
            L0 = 0.1381966
            L1 = 0.1381966
            L2 = 0.1381966
        End If

        ' Coordinates in N1 to N10 order, read at index j - 1 below to match the one-based shape
        ' function numbers.
        Dim xi() As Double = {N1.x, N2.x, N3.x, N4.x, N5.x, N6.x, N7.x, N8.x, N9.x, N10.x}
        Dim yi() As Double = {N1.y, N2.y, N3.y, N4.y, N5.y, N6.y, N7.y, N8.y, N9.y, N10.y}
        Dim zi() As Double = {N1.z, N2.z, N3.z, N4.z, N5.z, N6.z, N7.z, N8.z, N9.z, N10.z}

        ' These locals hide the centroid fields of the same names, so the fields are not changed;
        ' they start at 0 and accumulate.
        Dim xc As Double
        Dim yc As Double
        Dim zc As Double

        ' Maps the Gauss point to global coordinates as the sum over all ten nodes of Ni times the
        ' node coordinate, so edge nodes moved off their edge midpoints bend the mapping. For a
        ' straight-edged element this reduces to N1 + r(N2-N1) + s(N3-N1) + t(N4-N1).
        For j As Integer = 1 To 10
            xc += Ni(j, L0, L1, L2) * xi(j - 1)
            yc += Ni(j, L0, L1, L2) * yi(j - 1)
            zc += Ni(j, L0, L1, L2) * zi(j - 1)
        Next

        x = xc
        y = yc
        z = zc

    End Sub

    ''' <summary>
    ''' Quadratic shape functions in r, s, t, with N1 at the origin and N2, N3, N4 at r=1, s=1 and
    ''' t=1. Function 1 equals (1 - L)(1 - 2L) with L = r + s + t. Each function is 1 at its own
    ''' node and 0 at the other nine. At the midpoint of edge N1-N2 (r = 0.5, s = t = 0), function 1
    ''' gives 1 - 1.5 + 0.5 = 0, function 2 gives 0.5 - 0.5 = 0 and function 5 gives 4 × (0.5 -
    ''' 0.25) = 1. Numbers outside 1 to 10 return 0.
    ''' </summary>
    Public Function Ni(ByRef i As Integer, ByRef r As Double, ByRef s As Double, ByRef t As Double) As Double
        'compute shape functions
        If i = 1 Then
            Return 1 - 3 * (r + s + t) + 2 * (r ^ 2 + s ^ 2 + t ^ 2 + 2 * r * s + 2 * r * t + 2 * s * t)
        ElseIf i = 2 Then
            Return 2 * r ^ 2 - r
        ElseIf i = 3 Then
            Return 2 * s ^ 2 - s
        ElseIf i = 4 Then
            Return 2 * t ^ 2 - t
        ElseIf i = 5 Then
            Return (r - r ^ 2 - r * s - r * t) * 4
        ElseIf i = 6 Then
            Return 4 * r * s
        ElseIf i = 7 Then
            Return (s - s ^ 2 - r * s - t * s) * 4
        ElseIf i = 8 Then
            Return (t - t ^ 2 - r * t - s * t) * 4
        ElseIf i = 9 Then
            Return 4 * r * t
        ElseIf i = 10 Then
            Return 4 * s * t
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Derivatives of the ten shape functions with respect to r at Gauss point iGP; entry k belongs
    ''' to function k + 1. Entry 0 is -3 + 4L and entry 4 is 4(1 - 2r - s - t), matching Ni term by
    ''' term; at point 3, L is about 0.4146 and entry 0 is about -1.342. The Gauss point table is
    ''' repeated in getXYZgp, getNs and getNt, so a change must be made in all four. Values of iGP
    ''' other than 0 to 3 give the derivatives at r = s = t = 0.
    ''' </summary>
    Public Function getNr(ByRef iGP As Double) As DenseVector
        'compute shape function derivatives
        Dim L0 As Double
        Dim L1 As Double
        Dim L2 As Double
        If iGP = 0 Then
            L0 = 0.5854102
            L1 = 0.1381966
            L2 = 0.1381966
        ElseIf iGP = 1 Then
            L0 = 0.1381966
            L1 = 0.5854102
            L2 = 0.1381966
        ElseIf iGP = 2 Then
            L0 = 0.1381966
            L1 = 0.1381966
            L2 = 0.5854102
        ElseIf iGP = 3 Then
            L0 = 0.1381966
            L1 = 0.1381966
            L2 = 0.1381966
        End If
        Return New MathNet.Numerics.LinearAlgebra.Double.DenseVector({-3 + 2 * (2 * L0 + 2 * L1 + 2 * L2), 4 * L0 - 1, 0, 0, 4 * (1 - 2 * L0 - L1 - L2), 4 * L1, -4 * L1, -4 * L2, 4 * L2, 0})
    End Function
    ''' <summary>
    ''' Derivatives with respect to s, in the same layout as getNr: entry 2 is 4s - 1 and entry 6 is
    ''' 4(1 - 2s - r - t).
    ''' </summary>
    Public Function getNs(ByRef iGP As Double) As DenseVector
        'compute shape function derivatives
        Dim L0 As Double
        Dim L1 As Double
        Dim L2 As Double
        If iGP = 0 Then
            L0 = 0.5854102
            L1 = 0.1381966
            L2 = 0.1381966
        ElseIf iGP = 1 Then
            L0 = 0.1381966
            L1 = 0.5854102
            L2 = 0.1381966
        ElseIf iGP = 2 Then
            L0 = 0.1381966
            L1 = 0.1381966
            L2 = 0.5854102
        ElseIf iGP = 3 Then
            L0 = 0.1381966
            L1 = 0.1381966
            L2 = 0.1381966
        End If
        Return New MathNet.Numerics.LinearAlgebra.Double.DenseVector({-3 + 2 * (2 * L0 + 2 * L1 + 2 * L2), 0, 4 * L1 - 1, 0, -4 * L0, 4 * L0, 4 * (1 - 2 * L1 - L0 - L2), -4 * L2, 0, 4 * L2})
    End Function
    ''' <summary>
    ''' Derivatives with respect to t, in the same layout: entry 3 is 4t - 1 and entry 7 is 4(1 - 2t
    ''' - r - s).
    ''' </summary>
    Public Function getNt(ByRef iGP As Double) As DenseVector
        'compute shape function derivatives
        Dim L0 As Double
        Dim L1 As Double
        Dim L2 As Double
        If iGP = 0 Then
            L0 = 0.5854102
            L1 = 0.1381966
            L2 = 0.1381966
        ElseIf iGP = 1 Then
            L0 = 0.1381966
            L1 = 0.5854102
            L2 = 0.1381966
        ElseIf iGP = 2 Then
            L0 = 0.1381966
            L1 = 0.1381966
            L2 = 0.5854102
        ElseIf iGP = 3 Then
            L0 = 0.1381966
            L1 = 0.1381966
            L2 = 0.1381966
        End If
        Return New MathNet.Numerics.LinearAlgebra.Double.DenseVector({-3 + 2 * (2 * L0 + 2 * L1 + 2 * L2), 0, 0, 4 * L2 - 1, -4 * L0, 0, -4 * L1, 4 * (1 - 2 * L2 - L0 - L1), 4 * L0, 4 * L1})
    End Function

    ''' <summary>
    ''' x-derivative of shape function i + 1 (i from 0 to 9) at Gauss point iGP by the chain rule:
    ''' the x row of the inverse Jacobian times the r, s, t derivatives. Each call rebuilds all
    ''' three derivative vectors and the inverse Jacobian, so a loop over ten nodes repeats that
    ''' work ten times. For the unit tetrahedron the inverse Jacobian is the identity and this
    ''' equals getNr.
    ''' </summary>
    Public Function getNx(ByRef i As Integer, ByRef iGP As Integer)
        Dim Nrx As Double = getNr(iGP)(i)
        Dim Nsx As Double = getNs(iGP)(i)
        Dim Ntx As Double = getNt(iGP)(i)

        Dim jinv(,) As Double = getJinv(iGP)

        Return Nrx * jinv(0, 0) + Nsx * jinv(0, 1) + Ntx * jinv(0, 2)

    End Function
    ''' <summary>
    ''' y-derivative, using the second row of the inverse Jacobian.
    ''' </summary>
    Public Function getNy(ByRef i As Integer, ByRef iGP As Integer)
        Dim Nrx As Double = getNr(iGP)(i)
        Dim Nsx As Double = getNs(iGP)(i)
        Dim Ntx As Double = getNt(iGP)(i)

        Dim jinv(,) As Double = getJinv(iGP)

        Return Nrx * jinv(1, 0) + Nsx * jinv(1, 1) + Ntx * jinv(1, 2)
    End Function
    ''' <summary>
    ''' z-derivative, using the third row of the inverse Jacobian.
    ''' </summary>
    Public Function getNz(ByRef i As Integer, ByRef iGP As Integer)
        Dim Nrx As Double = getNr(iGP)(i)
        Dim Nsx As Double = getNs(iGP)(i)
        Dim Ntx As Double = getNt(iGP)(i)
        Dim jinv(,) As Double = getJinv(iGP)


        Return Nrx * jinv(2, 0) + Nsx * jinv(2, 1) + Ntx * jinv(2, 2)
    End Function
    ''' <summary>
    ''' Builds the Jacobian with rows for r, s, t and columns for x, y, z; each entry is a
    ''' derivative vector dotted with the ten node coordinates. For straight edges with edge nodes
    ''' at midpoints, the rows are N2 - N1, N3 - N1 and N4 - N1, and the determinant is six times
    ''' the signed volume. No return type is declared, so the inverse comes back as an Object.
    ''' </summary>
    Public Function getJinv(ByRef iGP As Integer)
        Dim nx As DenseVector = New MathNet.Numerics.LinearAlgebra.Double.DenseVector({N1.x, N2.x, N3.x, N4.x, N5.x, N6.x, N7.x, N8.x, N9.x, N10.x})
        Dim ny As DenseVector = New MathNet.Numerics.LinearAlgebra.Double.DenseVector({N1.y, N2.y, N3.y, N4.y, N5.y, N6.y, N7.y, N8.y, N9.y, N10.y})
        Dim nz As DenseVector = New MathNet.Numerics.LinearAlgebra.Double.DenseVector({N1.z, N2.z, N3.z, N4.z, N5.z, N6.z, N7.z, N8.z, N9.z, N10.z})

        Dim jacobian(2, 2) As Double
        Dim Nrx As DenseVector = getNr(iGP)
        Dim Nsx As DenseVector = getNs(iGP)
        Dim Ntx As DenseVector = getNt(iGP)
        jacobian(0, 0) = Nrx.DotProduct(nx)
        jacobian(0, 1) = Nrx.DotProduct(ny)
        jacobian(0, 2) = Nrx.DotProduct(nz)
        jacobian(1, 0) = Nsx.DotProduct(nx)
        jacobian(1, 1) = Nsx.DotProduct(ny)
        jacobian(1, 2) = Nsx.DotProduct(nz)
        jacobian(2, 0) = Ntx.DotProduct(nx)
        jacobian(2, 1) = Ntx.DotProduct(ny)
        jacobian(2, 2) = Ntx.DotProduct(nz)

        Return inv3x3(jacobian)

    End Function
    ''' <summary>
    ''' Determinant by cofactor expansion along the first row.
    ''' </summary>
    Public Function det3x3(ByRef A(,) As Double)
        Return A(0, 0) * (A(1, 1) * A(2, 2) - A(1, 2) * A(2, 1)) - A(0, 1) * (A(1, 0) * A(2, 2) - A(1, 2) * A(2, 0)) + A(0, 2) * (A(1, 0) * A(2, 1) - A(1, 1) * A(2, 0))
    End Function
    ''' <summary>
    ''' Inverse as the adjugate divided by the determinant, entry by entry. Example: diag(2, 2, 2)
    ''' has determinant 8 and each diagonal cofactor is 4, giving 0.5 on the diagonal. A flat
    ''' element makes detA zero and the entries non-finite.
    ''' </summary>
    Public Function inv3x3(ByRef A(,) As Double) As Double(,)
        Dim inv(2, 2) As Double
        Dim detA As Double = det3x3(A)
        inv(0, 0) = (A(1, 1) * A(2, 2) - A(1, 2) * A(2, 1)) / detA
        inv(0, 1) = -(A(0, 1) * A(2, 2) - A(0, 2) * A(2, 1)) / detA
        inv(0, 2) = (A(0, 1) * A(1, 2) - A(1, 1) * A(0, 2)) / detA

        inv(1, 0) = -(A(1, 0) * A(2, 2) - A(2, 0) * A(1, 2)) / detA
        inv(1, 1) = (A(0, 0) * A(2, 2) - A(0, 2) * A(2, 0)) / detA
        inv(1, 2) = -(A(0, 0) * A(1, 2) - A(0, 2) * A(1, 0)) / detA

        inv(2, 0) = (A(1, 0) * A(2, 1) - A(2, 0) * A(1, 1)) / detA
        inv(2, 1) = -(A(0, 0) * A(2, 1) - A(2, 0) * A(0, 1)) / detA
        inv(2, 2) = (A(0, 0) * A(1, 1) - A(1, 0) * A(0, 1)) / detA
        Return inv
    End Function

    ''' <summary>
    ''' Adds this element's per-Gauss-point results into the node-indexed arrays of SoilmeshResults
    ''' at node id - 1, so ids must be one-based and within the arrays. Each corner gets the value
    ''' of the Gauss point lying toward it (indices 0, 1, 2, 3 go to N2, N3, N4, N1), and each edge
    ''' node gets the mean of its two end corners. index counts the contributions per node, so a
    ''' node shared by several elements holds a sum and a count whose ratio is the average. Nothing
    ''' is reset first.
    ''' </summary>
    Friend Sub UpdateStresses(ByRef SoilmeshResults As soilMediumResults3D, ByRef index() As Integer, ByRef updateSteadyWater As Boolean)
        'Update stresses and excess pore pressures
        SoilmeshResults.sxx(N2.id - 1) += Sxx(0)
        SoilmeshResults.sxx(N3.id - 1) += Sxx(1)
        SoilmeshResults.sxx(N4.id - 1) += Sxx(2)
        SoilmeshResults.sxx(N1.id - 1) += Sxx(3)

        ' N5 lies on N1-N2, so it takes the mean of Sxx(3) for N1 and Sxx(0) for N2; with 10 and
        ' 20 it adds 15.
        SoilmeshResults.sxx(N5.id - 1) += (Sxx(3) + Sxx(0)) / 2.0
        SoilmeshResults.sxx(N6.id - 1) += (Sxx(1) + Sxx(0)) / 2.0
        SoilmeshResults.sxx(N7.id - 1) += (Sxx(3) + Sxx(1)) / 2.0

        SoilmeshResults.sxx(N8.id - 1) += (Sxx(3) + Sxx(2)) / 2.0
        SoilmeshResults.sxx(N9.id - 1) += (Sxx(0) + Sxx(2)) / 2.0
        SoilmeshResults.sxx(N10.id - 1) += (Sxx(1) + Sxx(2)) / 2.0

        SoilmeshResults.syy(N2.id - 1) += Syy(0)
        SoilmeshResults.syy(N3.id - 1) += Syy(1)
        SoilmeshResults.syy(N4.id - 1) += Syy(2)
        SoilmeshResults.syy(N1.id - 1) += Syy(3)

        SoilmeshResults.syy(N5.id - 1) += (Syy(3) + Syy(0)) / 2.0
        SoilmeshResults.syy(N6.id - 1) += (Syy(1) + Syy(0)) / 2.0
        SoilmeshResults.syy(N7.id - 1) += (Syy(3) + Syy(1)) / 2.0
        SoilmeshResults.syy(N8.id - 1) += (Syy(3) + Syy(2)) / 2.0
        SoilmeshResults.syy(N9.id - 1) += (Syy(0) + Syy(2)) / 2.0
        SoilmeshResults.syy(N10.id - 1) += (Syy(1) + Syy(2)) / 2.0

        SoilmeshResults.szz(N2.id - 1) += Szz(0)
        SoilmeshResults.szz(N3.id - 1) += Szz(1)
        SoilmeshResults.szz(N4.id - 1) += Szz(2)
        SoilmeshResults.szz(N1.id - 1) += Szz(3)

        SoilmeshResults.szz(N5.id - 1) += (Szz(3) + Szz(0)) / 2.0
        SoilmeshResults.szz(N6.id - 1) += (Szz(1) + Szz(0)) / 2.0
        SoilmeshResults.szz(N7.id - 1) += (Szz(3) + Szz(1)) / 2.0
        SoilmeshResults.szz(N8.id - 1) += (Szz(3) + Szz(2)) / 2.0
        SoilmeshResults.szz(N9.id - 1) += (Szz(0) + Szz(2)) / 2.0
        SoilmeshResults.szz(N10.id - 1) += (Szz(1) + Szz(2)) / 2.0

        SoilmeshResults.txy(N2.id - 1) += Sxy(0)
        SoilmeshResults.txy(N3.id - 1) += Sxy(1)
        SoilmeshResults.txy(N4.id - 1) += Sxy(2)
        SoilmeshResults.txy(N1.id - 1) += Sxy(3)

        SoilmeshResults.txy(N5.id - 1) += (Sxy(3) + Sxy(0)) / 2.0
        SoilmeshResults.txy(N6.id - 1) += (Sxy(1) + Sxy(0)) / 2.0
        SoilmeshResults.txy(N7.id - 1) += (Sxy(3) + Sxy(1)) / 2.0
        SoilmeshResults.txy(N8.id - 1) += (Sxy(3) + Sxy(2)) / 2.0
        SoilmeshResults.txy(N9.id - 1) += (Sxy(0) + Sxy(2)) / 2.0
        SoilmeshResults.txy(N10.id - 1) += (Sxy(1) + Sxy(2)) / 2.0

        SoilmeshResults.txz(N2.id - 1) += Szx(0)
        SoilmeshResults.txz(N3.id - 1) += Szx(1)
        SoilmeshResults.txz(N4.id - 1) += Szx(2)
        SoilmeshResults.txz(N1.id - 1) += Szx(3)

        SoilmeshResults.txz(N5.id - 1) += (Szx(3) + Szx(0)) / 2.0
        SoilmeshResults.txz(N6.id - 1) += (Szx(1) + Szx(0)) / 2.0
        SoilmeshResults.txz(N7.id - 1) += (Szx(3) + Szx(1)) / 2.0
        SoilmeshResults.txz(N8.id - 1) += (Szx(3) + Szx(2)) / 2.0
        SoilmeshResults.txz(N9.id - 1) += (Szx(0) + Szx(2)) / 2.0
        SoilmeshResults.txz(N10.id - 1) += (Szx(1) + Szx(2)) / 2.0

        SoilmeshResults.tyz(N2.id - 1) += Syz(0)
        SoilmeshResults.tyz(N3.id - 1) += Syz(1)
        SoilmeshResults.tyz(N4.id - 1) += Syz(2)
        SoilmeshResults.tyz(N1.id - 1) += Syz(3)

        SoilmeshResults.tyz(N5.id - 1) += (Syz(3) + Syz(0)) / 2.0
        SoilmeshResults.tyz(N6.id - 1) += (Syz(1) + Syz(0)) / 2.0
        SoilmeshResults.tyz(N7.id - 1) += (Syz(3) + Syz(1)) / 2.0
        SoilmeshResults.tyz(N8.id - 1) += (Syz(3) + Syz(2)) / 2.0
        SoilmeshResults.tyz(N9.id - 1) += (Syz(0) + Syz(2)) / 2.0
        SoilmeshResults.tyz(N10.id - 1) += (Syz(1) + Syz(2)) / 2.0

        SoilmeshResults.Pexcess(N2.id - 1) += Pexc(0)
        SoilmeshResults.Pexcess(N3.id - 1) += Pexc(1)
        SoilmeshResults.Pexcess(N4.id - 1) += Pexc(2)
        SoilmeshResults.Pexcess(N1.id - 1) += Pexc(3)

        SoilmeshResults.Pexcess(N5.id - 1) += (Pexc(3) + Pexc(0)) / 2.0
        SoilmeshResults.Pexcess(N6.id - 1) += (Pexc(1) + Pexc(0)) / 2.0
        SoilmeshResults.Pexcess(N7.id - 1) += (Pexc(3) + Pexc(1)) / 2.0
        SoilmeshResults.Pexcess(N8.id - 1) += (Pexc(3) + Pexc(2)) / 2.0
        SoilmeshResults.Pexcess(N9.id - 1) += (Pexc(0) + Pexc(2)) / 2.0
        SoilmeshResults.Pexcess(N10.id - 1) += (Pexc(1) + Pexc(2)) / 2.0


        ' Head and Psteady are added only when updateSteadyWater is True; the index counts below
        ' are raised in both cases.
        If updateSteadyWater = True Then
            SoilmeshResults.Head(N2.id - 1) += Head(0)
            SoilmeshResults.Head(N3.id - 1) += Head(1)
            SoilmeshResults.Head(N4.id - 1) += Head(2)
            SoilmeshResults.Head(N1.id - 1) += Head(3)

            SoilmeshResults.Head(N5.id - 1) += (Head(3) + Head(0)) / 2.0
            SoilmeshResults.Head(N6.id - 1) += (Head(1) + Head(0)) / 2.0
            SoilmeshResults.Head(N7.id - 1) += (Head(3) + Head(1)) / 2.0
            SoilmeshResults.Head(N8.id - 1) += (Head(3) + Head(2)) / 2.0
            SoilmeshResults.Head(N9.id - 1) += (Head(0) + Head(2)) / 2.0
            SoilmeshResults.Head(N10.id - 1) += (Head(1) + Head(2)) / 2.0

            SoilmeshResults.Psteadystate(N2.id - 1) += Psteady(0)
            SoilmeshResults.Psteadystate(N3.id - 1) += Psteady(1)
            SoilmeshResults.Psteadystate(N4.id - 1) += Psteady(2)
            SoilmeshResults.Psteadystate(N1.id - 1) += Psteady(3)

            SoilmeshResults.Psteadystate(N5.id - 1) += (Psteady(3) + Psteady(0)) / 2.0
            SoilmeshResults.Psteadystate(N6.id - 1) += (Psteady(1) + Psteady(0)) / 2.0
            SoilmeshResults.Psteadystate(N7.id - 1) += (Psteady(3) + Psteady(1)) / 2.0
            SoilmeshResults.Psteadystate(N8.id - 1) += (Psteady(3) + Psteady(2)) / 2.0
            SoilmeshResults.Psteadystate(N9.id - 1) += (Psteady(0) + Psteady(2)) / 2.0
            SoilmeshResults.Psteadystate(N10.id - 1) += (Psteady(1) + Psteady(2)) / 2.0
        End If

        SoilmeshResults.qx(N2.id - 1) += Qx(0)
        SoilmeshResults.qx(N3.id - 1) += Qx(1)
        SoilmeshResults.qx(N4.id - 1) += Qx(2)
        SoilmeshResults.qx(N1.id - 1) += Qx(3)

        SoilmeshResults.qx(N5.id - 1) += (Qx(3) + Qx(0)) / 2.0
        SoilmeshResults.qx(N6.id - 1) += (Qx(1) + Qx(0)) / 2.0
        SoilmeshResults.qx(N7.id - 1) += (Qx(3) + Qx(1)) / 2.0
        SoilmeshResults.qx(N8.id - 1) += (Qx(3) + Qx(2)) / 2.0
        SoilmeshResults.qx(N9.id - 1) += (Qx(0) + Qx(2)) / 2.0
        SoilmeshResults.qx(N10.id - 1) += (Qx(1) + Qx(2)) / 2.0

        SoilmeshResults.qy(N2.id - 1) += Qy(0)
        SoilmeshResults.qy(N3.id - 1) += Qy(1)
        SoilmeshResults.qy(N4.id - 1) += Qy(2)
        SoilmeshResults.qy(N1.id - 1) += Qy(3)

        SoilmeshResults.qy(N5.id - 1) += (Qy(3) + Qy(0)) / 2.0
        SoilmeshResults.qy(N6.id - 1) += (Qy(1) + Qy(0)) / 2.0
        SoilmeshResults.qy(N7.id - 1) += (Qy(3) + Qy(1)) / 2.0
        SoilmeshResults.qy(N8.id - 1) += (Qy(3) + Qy(2)) / 2.0
        SoilmeshResults.qy(N9.id - 1) += (Qy(0) + Qy(2)) / 2.0
        SoilmeshResults.qy(N10.id - 1) += (Qy(1) + Qy(2)) / 2.0

        SoilmeshResults.qabs(N2.id - 1) += Qabs(0)
        SoilmeshResults.qabs(N3.id - 1) += Qabs(1)
        SoilmeshResults.qabs(N4.id - 1) += Qabs(2)
        SoilmeshResults.qabs(N1.id - 1) += Qabs(3)

        SoilmeshResults.qabs(N5.id - 1) += (Qabs(3) + Qabs(0)) / 2.0
        SoilmeshResults.qabs(N6.id - 1) += (Qabs(1) + Qabs(0)) / 2.0
        SoilmeshResults.qabs(N7.id - 1) += (Qabs(3) + Qabs(1)) / 2.0
        SoilmeshResults.qabs(N8.id - 1) += (Qabs(3) + Qabs(2)) / 2.0
        SoilmeshResults.qabs(N9.id - 1) += (Qabs(0) + Qabs(2)) / 2.0
        SoilmeshResults.qabs(N10.id - 1) += (Qabs(1) + Qabs(2)) / 2.0

        SoilmeshResults.failureRatio(N2.id - 1) += FailureRatio(0)
        SoilmeshResults.failureRatio(N3.id - 1) += FailureRatio(1)
        SoilmeshResults.failureRatio(N4.id - 1) += FailureRatio(2)
        SoilmeshResults.failureRatio(N1.id - 1) += FailureRatio(3)

        SoilmeshResults.failureRatio(N5.id - 1) += (FailureRatio(3) + FailureRatio(0)) / 2.0
        SoilmeshResults.failureRatio(N6.id - 1) += (FailureRatio(1) + FailureRatio(0)) / 2.0
        SoilmeshResults.failureRatio(N7.id - 1) += (FailureRatio(3) + FailureRatio(1)) / 2.0
        SoilmeshResults.failureRatio(N8.id - 1) += (FailureRatio(3) + FailureRatio(2)) / 2.0
        SoilmeshResults.failureRatio(N9.id - 1) += (FailureRatio(0) + FailureRatio(2)) / 2.0
        SoilmeshResults.failureRatio(N10.id - 1) += (FailureRatio(1) + FailureRatio(2)) / 2.0

        SoilmeshResults.lodeAngle(N2.id - 1) += lodeAngle(0)
        SoilmeshResults.lodeAngle(N3.id - 1) += lodeAngle(1)
        SoilmeshResults.lodeAngle(N4.id - 1) += lodeAngle(2)
        SoilmeshResults.lodeAngle(N1.id - 1) += lodeAngle(3)

        SoilmeshResults.lodeAngle(N5.id - 1) += (lodeAngle(3) + lodeAngle(0)) / 2.0
        SoilmeshResults.lodeAngle(N6.id - 1) += (lodeAngle(1) + lodeAngle(0)) / 2.0
        SoilmeshResults.lodeAngle(N7.id - 1) += (lodeAngle(3) + lodeAngle(1)) / 2.0
        SoilmeshResults.lodeAngle(N8.id - 1) += (lodeAngle(3) + lodeAngle(2)) / 2.0
        SoilmeshResults.lodeAngle(N9.id - 1) += (lodeAngle(0) + lodeAngle(2)) / 2.0
        SoilmeshResults.lodeAngle(N10.id - 1) += (lodeAngle(1) + lodeAngle(2)) / 2.0

        ' Each of the ten nodes is counted once per call, corners and edge nodes alike.
        index(N1.id - 1) += 1
        index(N2.id - 1) += 1
        index(N3.id - 1) += 1
        index(N4.id - 1) += 1

        index(N5.id - 1) += 1
        index(N6.id - 1) += 1
        index(N7.id - 1) += 1
        index(N8.id - 1) += 1
        index(N9.id - 1) += 1
        index(N10.id - 1) += 1
    End Sub


    ''' <summary>
    ''' Builds a flat-shaded mesh of the four corner faces as separate triangles: 12 vertices, each
    ''' carrying a copy of its face normal and the colour scaled to 0 to 1, with indices 0 to 11 in
    ''' order. With ShowDeform set, every corner moves by deformscale times its displacement;
    ''' otherwise deformscale has no effect. Edge nodes are not drawn, so faces render flat.
    ''' </summary>
    Function renderObject(ByRef color As Color, Optional ByRef ShowDeform As Boolean = False, Optional ByRef deformscale As Double = 0)
        Dim myobject As New GraphicsObjectInt
        Dim factor_deform As Double = 0
        ' These locals hide the node fields, which is why the fields are reached through Me below.
        Dim N1, N2, N3 As FEnode3D
        If ShowDeform = True Then
            factor_deform = 1
        End If

        myobject.PlotGraphicsType = 0
        myobject.renderingStyle = 1
        Dim size As Integer = 4
        ' Four faces × three vertices × three values gives 36 entries, index 0 to 35; the triangle
        ' index list needs 12.
        ReDim myobject.vertices(9 * size - 1)
        ReDim myobject.normals(9 * size - 1)
        ReDim myobject.colors(9 * size - 1)
        ReDim myobject.indices(3 * size - 1)
        Dim SmallCount As Integer = 0
        ' Faces are wound (N1,N2,N3), (N1,N4,N2), (N1,N3,N4) and (N4,N3,N2), the same node sets
        ' and ids as area and NodesOfFace. This winding makes TriangleNormal give outward normals
        ' when Volume is positive.
        For index As Integer = 0 To 3
            'Take coordinates of the face nodes
            If index = 0 Then
                '--nodes order to determine face normal vector inward the tetrahedral
                N1 = New FEnode3D(0, Me.N1.x + factor_deform * deformscale * Me.N1.ux, Me.N1.y + factor_deform * deformscale * Me.N1.uy, Me.N1.z + factor_deform * deformscale * Me.N1.uz, 0)
                N2 = New FEnode3D(0, Me.N2.x + factor_deform * deformscale * Me.N2.ux, Me.N2.y + factor_deform * deformscale * Me.N2.uy, Me.N2.z + factor_deform * deformscale * Me.N2.uz, 0)
                N3 = New FEnode3D(0, Me.N3.x + factor_deform * deformscale * Me.N3.ux, Me.N3.y + factor_deform * deformscale * Me.N3.uy, Me.N3.z + factor_deform * deformscale * Me.N3.uz, 0)
            ElseIf index = 1 Then
                N1 = New FEnode3D(0, Me.N1.x + factor_deform * deformscale * Me.N1.ux, Me.N1.y + factor_deform * deformscale * Me.N1.uy, Me.N1.z + factor_deform * deformscale * Me.N1.uz, 0)
                N2 = New FEnode3D(0, Me.N4.x + factor_deform * deformscale * Me.N4.ux, Me.N4.y + factor_deform * deformscale * Me.N4.uy, Me.N4.z + factor_deform * deformscale * Me.N4.uz, 0)
                N3 = New FEnode3D(0, Me.N2.x + factor_deform * deformscale * Me.N2.ux, Me.N2.y + factor_deform * deformscale * Me.N2.uy, Me.N2.z + factor_deform * deformscale * Me.N2.uz, 0)
            ElseIf index = 2 Then
                N1 = New FEnode3D(0, Me.N1.x + factor_deform * deformscale * Me.N1.ux, Me.N1.y + factor_deform * deformscale * Me.N1.uy, Me.N1.z + factor_deform * deformscale * Me.N1.uz, 0)
                N2 = New FEnode3D(0, Me.N3.x + factor_deform * deformscale * Me.N3.ux, Me.N3.y + factor_deform * deformscale * Me.N3.uy, Me.N3.z + factor_deform * deformscale * Me.N3.uz, 0)
                N3 = New FEnode3D(0, Me.N4.x + factor_deform * deformscale * Me.N4.ux, Me.N4.y + factor_deform * deformscale * Me.N4.uy, Me.N4.z + factor_deform * deformscale * Me.N4.uz, 0)
            ElseIf index = 3 Then
                N1 = New FEnode3D(0, Me.N4.x + factor_deform * deformscale * Me.N4.ux, Me.N4.y + factor_deform * deformscale * Me.N4.uy, Me.N4.z + factor_deform * deformscale * Me.N4.uz, 0)
                N2 = New FEnode3D(0, Me.N3.x + factor_deform * deformscale * Me.N3.ux, Me.N3.y + factor_deform * deformscale * Me.N3.uy, Me.N3.z + factor_deform * deformscale * Me.N3.uz, 0)
                N3 = New FEnode3D(0, Me.N2.x + factor_deform * deformscale * Me.N2.ux, Me.N2.y + factor_deform * deformscale * Me.N2.uy, Me.N2.z + factor_deform * deformscale * Me.N2.uz, 0)
            End If

            myobject.vertices(9 * SmallCount) = N1.x
            myobject.vertices(9 * SmallCount + 1) = N1.y
            myobject.vertices(9 * SmallCount + 2) = N1.z
            myobject.vertices(9 * SmallCount + 3) = N2.x
            myobject.vertices(9 * SmallCount + 4) = N2.y
            myobject.vertices(9 * SmallCount + 5) = N2.z
            myobject.vertices(9 * SmallCount + 6) = N3.x
            myobject.vertices(9 * SmallCount + 7) = N3.y
            myobject.vertices(9 * SmallCount + 8) = N3.z

            'get a normal of the face of the tetrahedral
            Dim nx As Single
            Dim ny As Single
            Dim nz As Single
            ' For face N1, N2, N3 of the unit tetrahedron, the cross product (0, 0, 1) points
            ' toward N4, and the negation inside TriangleNormal gives the outward (0, 0, -1).
            TriangleNormal(N1, N2, N3, nx, ny, nz)

            myobject.normals(9 * SmallCount) = nx
            myobject.normals(9 * SmallCount + 1) = ny
            myobject.normals(9 * SmallCount + 2) = nz
            myobject.normals(9 * SmallCount + 3) = nx
            myobject.normals(9 * SmallCount + 4) = ny
            myobject.normals(9 * SmallCount + 5) = nz
            myobject.normals(9 * SmallCount + 6) = nx
            myobject.normals(9 * SmallCount + 7) = ny
            myobject.normals(9 * SmallCount + 8) = nz

            ' Color channels are bytes and / is floating division in VB, so 255 becomes 1.
            myobject.colors(9 * SmallCount) = color.R / 255
            myobject.colors(9 * SmallCount + 1) = color.G / 255
            myobject.colors(9 * SmallCount + 2) = color.B / 255
            myobject.colors(9 * SmallCount + 3) = color.R / 255
            myobject.colors(9 * SmallCount + 4) = color.G / 255
            myobject.colors(9 * SmallCount + 5) = color.B / 255
            myobject.colors(9 * SmallCount + 6) = color.R / 255
            myobject.colors(9 * SmallCount + 7) = color.G / 255
            myobject.colors(9 * SmallCount + 8) = color.B / 255

            myobject.indices(3 * SmallCount) = 3 * SmallCount
            myobject.indices(3 * SmallCount + 1) = 3 * SmallCount + 1
            myobject.indices(3 * SmallCount + 2) = 3 * SmallCount + 2
            SmallCount += 1
        Next
        ' Wire frame
        myobject.Wirevertices = myobject.vertices
        ReDim myobject.Wirecolors(9 * size - 1)
        ' Six line indices per face, 24 in all.
        ReDim myobject.Wireindices(6 * size - 1)

        SmallCount = 0
        Dim index2 As Integer = 0
        ' Each triangle gives three segments as index pairs (a,b), (b,c), (c,a), so face 1 yields
        ' 3-4, 4-5 and 5-3.
        While index2 <= 3
            myobject.Wireindices(6 * SmallCount) = 3 * SmallCount
            myobject.Wireindices(6 * SmallCount + 1) = 3 * SmallCount + 1
            myobject.Wireindices(6 * SmallCount + 2) = 3 * SmallCount + 1
            myobject.Wireindices(6 * SmallCount + 3) = 3 * SmallCount + 2
            myobject.Wireindices(6 * SmallCount + 4) = 3 * SmallCount + 2
            myobject.Wireindices(6 * SmallCount + 5) = 3 * SmallCount

            SmallCount += 1
            index2 += 1
        End While
        Return myobject
    End Function
    ''' <summary>
    ''' Builds the same mesh as renderObject, but positions start from the nodes' xv, yv, zv values
    ''' instead of x, y, z, and ShowDeform and deformscale must be supplied.
    ''' </summary>
    Function renderObjectVirt(ByRef color As Color, ByRef ShowDeform As Boolean, ByRef deformscale As Double)
        Dim myobject As New GraphicsObjectInt
        Dim factor_deform As Double = 0
        Dim N1, N2, N3 As FEnode3D
        If ShowDeform = True Then
            factor_deform = 1
        End If

        myobject.PlotGraphicsType = 0
        myobject.renderingStyle = 1
        Dim size As Integer = 4
        ReDim myobject.vertices(9 * size - 1)
        ReDim myobject.normals(9 * size - 1)
        ReDim myobject.colors(9 * size - 1)
        ReDim myobject.indices(3 * size - 1)
        Dim SmallCount As Integer = 0
        For index As Integer = 0 To 3
            'Take coordinates of the face nodes
            If index = 0 Then
                '--nodes order to determine face normal vector inward the tetrahedral
                N1 = New FEnode3D(0, Me.N1.xv + factor_deform * deformscale * Me.N1.ux, Me.N1.yv + factor_deform * deformscale * Me.N1.uy, Me.N1.zv + factor_deform * deformscale * Me.N1.uz, 0)
                N2 = New FEnode3D(0, Me.N2.xv + factor_deform * deformscale * Me.N2.ux, Me.N2.yv + factor_deform * deformscale * Me.N2.uy, Me.N2.zv + factor_deform * deformscale * Me.N2.uz, 0)
                N3 = New FEnode3D(0, Me.N3.xv + factor_deform * deformscale * Me.N3.ux, Me.N3.yv + factor_deform * deformscale * Me.N3.uy, Me.N3.zv + factor_deform * deformscale * Me.N3.uz, 0)
            ElseIf index = 1 Then
                N1 = New FEnode3D(0, Me.N1.xv + factor_deform * deformscale * Me.N1.ux, Me.N1.yv + factor_deform * deformscale * Me.N1.uy, Me.N1.zv + factor_deform * deformscale * Me.N1.uz, 0)
                N2 = New FEnode3D(0, Me.N4.xv + factor_deform * deformscale * Me.N4.ux, Me.N4.yv + factor_deform * deformscale * Me.N4.uy, Me.N4.zv + factor_deform * deformscale * Me.N4.uz, 0)
                N3 = New FEnode3D(0, Me.N2.xv + factor_deform * deformscale * Me.N2.ux, Me.N2.yv + factor_deform * deformscale * Me.N2.uy, Me.N2.zv + factor_deform * deformscale * Me.N2.uz, 0)
            ElseIf index = 2 Then
                N1 = New FEnode3D(0, Me.N1.xv + factor_deform * deformscale * Me.N1.ux, Me.N1.yv + factor_deform * deformscale * Me.N1.uy, Me.N1.zv + factor_deform * deformscale * Me.N1.uz, 0)
                N2 = New FEnode3D(0, Me.N3.xv + factor_deform * deformscale * Me.N3.ux, Me.N3.yv + factor_deform * deformscale * Me.N3.uy, Me.N3.zv + factor_deform * deformscale * Me.N3.uz, 0)
                N3 = New FEnode3D(0, Me.N4.xv + factor_deform * deformscale * Me.N4.ux, Me.N4.yv + factor_deform * deformscale * Me.N4.uy, Me.N4.zv + factor_deform * deformscale * Me.N4.uz, 0)
            ElseIf index = 3 Then
                N1 = New FEnode3D(0, Me.N4.xv + factor_deform * deformscale * Me.N4.ux, Me.N4.yv + factor_deform * deformscale * Me.N4.uy, Me.N4.zv + factor_deform * deformscale * Me.N4.uz, 0)
                N2 = New FEnode3D(0, Me.N3.xv + factor_deform * deformscale * Me.N3.ux, Me.N3.yv + factor_deform * deformscale * Me.N3.uy, Me.N3.zv + factor_deform * deformscale * Me.N3.uz, 0)
                N3 = New FEnode3D(0, Me.N2.xv + factor_deform * deformscale * Me.N2.ux, Me.N2.yv + factor_deform * deformscale * Me.N2.uy, Me.N2.zv + factor_deform * deformscale * Me.N2.uz, 0)
            End If

            myobject.vertices(9 * SmallCount) = N1.x
            myobject.vertices(9 * SmallCount + 1) = N1.y
            myobject.vertices(9 * SmallCount + 2) = N1.z
            myobject.vertices(9 * SmallCount + 3) = N2.x
            myobject.vertices(9 * SmallCount + 4) = N2.y
            myobject.vertices(9 * SmallCount + 5) = N2.z
            myobject.vertices(9 * SmallCount + 6) = N3.x
            myobject.vertices(9 * SmallCount + 7) = N3.y
            myobject.vertices(9 * SmallCount + 8) = N3.z

            Dim nx As Single
            Dim ny As Single
            Dim nz As Single
            TriangleNormal(N1, N2, N3, nx, ny, nz)

            myobject.normals(9 * SmallCount) = nx
            myobject.normals(9 * SmallCount + 1) = ny
            myobject.normals(9 * SmallCount + 2) = nz
            myobject.normals(9 * SmallCount + 3) = nx
            myobject.normals(9 * SmallCount + 4) = ny
            myobject.normals(9 * SmallCount + 5) = nz
            myobject.normals(9 * SmallCount + 6) = nx
            myobject.normals(9 * SmallCount + 7) = ny
            myobject.normals(9 * SmallCount + 8) = nz

            myobject.colors(9 * SmallCount) = color.R / 255
            myobject.colors(9 * SmallCount + 1) = color.G / 255
            myobject.colors(9 * SmallCount + 2) = color.B / 255
            myobject.colors(9 * SmallCount + 3) = color.R / 255
            myobject.colors(9 * SmallCount + 4) = color.G / 255
            myobject.colors(9 * SmallCount + 5) = color.B / 255
            myobject.colors(9 * SmallCount + 6) = color.R / 255
            myobject.colors(9 * SmallCount + 7) = color.G / 255
            myobject.colors(9 * SmallCount + 8) = color.B / 255

            myobject.indices(3 * SmallCount) = 3 * SmallCount
            myobject.indices(3 * SmallCount + 1) = 3 * SmallCount + 1
            myobject.indices(3 * SmallCount + 2) = 3 * SmallCount + 2
            SmallCount += 1
        Next
        ' Wire frame
        myobject.Wirevertices = myobject.vertices
        ReDim myobject.Wirecolors(9 * size - 1)
        ReDim myobject.Wireindices(6 * size - 1)

        SmallCount = 0
        Dim index2 As Integer = 0
        While index2 <= 3
            myobject.Wireindices(6 * SmallCount) = 3 * SmallCount
            myobject.Wireindices(6 * SmallCount + 1) = 3 * SmallCount + 1
            myobject.Wireindices(6 * SmallCount + 2) = 3 * SmallCount + 1
            myobject.Wireindices(6 * SmallCount + 3) = 3 * SmallCount + 2
            myobject.Wireindices(6 * SmallCount + 4) = 3 * SmallCount + 2
            myobject.Wireindices(6 * SmallCount + 5) = 3 * SmallCount

            SmallCount += 1
            index2 += 1
        End While
        Return myobject
    End Function
    ''' <summary>
    ''' Clears StatesgraphicsObject; the loop over state adds nothing, so the list is left empty.
    ''' </summary>
    Public Sub updateState()
        StatesgraphicsObject.Clear()
        For i As Integer = 0 To 3
            If state(i) <> 0 Then
            End If
        Next
    End Sub
    Public Sub renderState()

        For i As Integer = 0 To StatesgraphicsObject.Count - 1 Step 1
        Next
    End Sub


    ''' <summary>
    ''' Unit normal of triangle p1, p2, p3: the cross product of p2 - p1 and p3 - p1, negated and
    ''' divided by its length, so it points opposite to the right-hand-rule direction. A degenerate
    ''' triangle has length 0 and yields NaN components.
    ''' </summary>
    Sub TriangleNormal(ByRef p1 As FEnode3D, ByRef p2 As FEnode3D, ByRef p3 As FEnode3D,
            ByRef nx As Double, ByRef ny As Double, ByRef nz As Double)
        'style triangle coordinates protating counterclockwise, <p1,p2,p3>; I
        'Possibly clockwise
        nx = (p2.y - p1.y) * (p3.z - p1.z) - (p3.y - p1.y) * (p2.z - p1.z)
        ny = (p2.z - p1.z) * (p3.x - p1.x) - (p3.z - p1.z) * (p2.x - p1.x)
        nz = (p2.x - p1.x) * (p3.y - p1.y) - (p3.x - p1.x) * (p2.y - p1.y)

        'normalize
        Dim div = Math.Sqrt(nx ^ 2 + ny ^ 2 + nz ^ 2)
        nx = -nx / div
        ny = -ny / div
        nz = -nz / div

    End Sub
    ''' <summary>
    ''' Unit normal of face j of the undeformed corners, returned as a three-entry Double array. It
    ''' points outward when Volume is positive, because the windings match NodesOfFace and
    ''' renderObject; face 3 (N2, N4, N3) is the same cycle as (N4, N3, N2).
    ''' </summary>
    Function TriangleNormalFace(ByRef j As Integer)
        Dim p1 As FEnode3D
        Dim p2 As FEnode3D
        Dim p3 As FEnode3D
        Dim nx As Double
        Dim ny As Double
        Dim nz As Double
        'style triangle coordinates protating counterclockwise, <p1,p2,p3>; I
        'Possibly clockwise
        If j = 0 Then
            p1 = N1
            p2 = N2
            p3 = N3
        ElseIf j = 1 Then
            p1 = N1
            p2 = N4
            p3 = N2
        ElseIf j = 2 Then
            p1 = N1
            p2 = N3
            p3 = N4
        ElseIf j = 3 Then
            p1 = N2
            p2 = N4
            p3 = N3
        End If

        nx = (p2.y - p1.y) * (p3.z - p1.z) - (p3.y - p1.y) * (p2.z - p1.z)
        ny = (p2.z - p1.z) * (p3.x - p1.x) - (p3.z - p1.z) * (p2.x - p1.x)
        nz = (p2.x - p1.x) * (p3.y - p1.y) - (p3.x - p1.x) * (p2.y - p1.y)

        'normalize
        Dim div = Math.Sqrt(nx ^ 2 + ny ^ 2 + nz ^ 2)
        nx = -nx / div
        ny = -ny / div
        nz = -nz / div

        Return {nx, ny, nz}
    End Function
    ''' <summary>
    ''' Corner nodes of face j, wound so that TriangleNormal on them points outward when Volume is
    ''' positive; the face ids match area and xcf. j is compared as a Double, and any other value
    ''' returns an empty list.
    ''' </summary>
    Function NodesOfFace(ByRef j As Double)
        Dim faceNodes As New List(Of FEnode3D)
        If j = 0 Then
            faceNodes.Add(N1)
            faceNodes.Add(N2)
            faceNodes.Add(N3)
        ElseIf j = 1 Then
            faceNodes.Add(N1)
            faceNodes.Add(N4)
            faceNodes.Add(N2)
        ElseIf j = 2 Then
            faceNodes.Add(N1)
            faceNodes.Add(N3)
            faceNodes.Add(N4)
        ElseIf j = 3 Then
            faceNodes.Add(N2)
            faceNodes.Add(N4)
            faceNodes.Add(N3)
        End If
        Return faceNodes
    End Function


End Class
End Namespace
