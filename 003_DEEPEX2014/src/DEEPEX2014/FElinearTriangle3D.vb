Namespace DEEPEX2014
''' <summary>
''' A 3-node triangle of a 3D surface mesh (gmsh element type 2), used as a shell element of a
''' slab or wall. xc, yc, zc is the centroid and area the area, both set from the nodes when it
''' is made. Active holds the element's state per stage. S11g..Q2g are the membrane forces, the
''' moments and the shears at the three corners (N1, N2, N3), filled from the solver results.
''' </summary>
Public Class FElinearTriangle3D
    Public N1 As FEnode3D
    Public N2 As FEnode3D
    Public N3 As FEnode3D
    Public eleId As Integer
    Public xc As Double
    Public yc As Double
    Public zc As Double
    Public area As Double
    Public Active() As Boolean = {}

    Public S11g(2), S22g(2), S12g(2) As Double
    Public M11g(2), M22g(2), M12g(2) As Double
    Public Q1g(2), Q2g(2) As Double

    Public Sub New(ByVal N1 As FEnode3D, ByVal N2 As FEnode3D, ByVal N3 As FEnode3D)
        Me.N1 = N1
        Me.N2 = N2
        Me.N3 = N3
        xc = (N1.x + N2.x + N3.x) / 3
        yc = (N1.y + N2.y + N3.y) / 3
        zc = (N1.z + N2.z + N3.z) / 3
        ' half the length of the cross product of two edges
        Dim ax = N2.x - N1.x, ay = N2.y - N1.y, az = N2.z - N1.z
        Dim bx = N3.x - N1.x, by = N3.y - N1.y, bz = N3.z - N1.z
        area = 0.5 * Math.Sqrt((ay * bz - az * by) ^ 2 + (az * bx - ax * bz) ^ 2 + (ax * by - ay * bx) ^ 2)
    End Sub

    ''' <summary>
    ''' A uniform load per area (forces qx, qy, qz and moments mx, my, mz) as the equivalent nodal
    ''' loads, a third of load times area at each corner, for FEMengine.
    ''' </summary>
    Public Sub recordAreaLoad(ByRef outputfile As IO.StreamWriter, ByVal qx As Double, ByVal qy As Double, ByVal qz As Double, ByVal mx As Double, ByVal my As Double, ByVal mz As Double)
        Dim f As Double = area / 3
        For Each n In {N1, N2, N3}
            outputfile.WriteLine("pointload " & n.id & " " & qx * f & " " & qy * f & " " & qz * f & " " & mx * f & " " & my * f & " " & mz * f)
        Next
    End Sub
    ''' <summary>The same nodal loads as OpenSees load commands.</summary>
    Public Sub recordAreaLoadOpensees(ByRef outputfile As IO.StreamWriter, ByVal qx As Double, ByVal qy As Double, ByVal qz As Double, ByVal mx As Double, ByVal my As Double, ByVal mz As Double)
        Dim f As Double = area / 3
        For Each n In {N1, N2, N3}
            outputfile.WriteLine("load " & n.id & " " & qx * f & " " & qy * f & " " & qz * f & " " & mx * f & " " & my * f & " " & mz * f)
        Next
    End Sub
End Class
End Namespace
