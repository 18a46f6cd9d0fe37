' Holds a concentrated force and moment at a fixed point, with separate values for each stage.
' addMesh registers the point in the Gmsh3D geometry. FindNode then binds the load to the slab
' node with exactly those coordinates, and record writes that node's id, so FindNode must have
' found a node before record runs.
Namespace DEEPEX2014
Public Class FEpointload3D
    ''' <summary>
    ''' Force and moment components, one entry per stage; getMaxLoad assumes every array has at
    ''' least as many entries as Pz.
    ''' </summary>
    Public Px() As Double
    Public Py() As Double
    Public Pz() As Double
    Public Mx() As Double
    Public My() As Double
    Public Mz() As Double
    Public x As Double
    Public y As Double
    Public z As Double
    Public isActive() As Boolean
    Public LoadNode As FEnode3D
    Public Sub New(ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef px() As Double, ByRef py() As Double, ByRef pz() As Double, ByRef mx() As Double, ByRef my() As Double, ByRef mz() As Double, ByRef isActive() As Boolean)
        Me.isActive = isActive
        Me.x = x
        Me.y = y
        Me.z = z
        Me.Px = px
        Me.Py = py
        Me.Pz = pz
        Me.Mx = mx
        Me.My = my
        Me.Mz = mz
    End Sub
    ''' <summary>
    ''' Adds or fetches the point inside the mesh volume and sets its addInSurfaces and addInLines
    ''' flags.
    ''' </summary>
    Friend Sub addMesh(ByRef mesh3d As DEEPEX2014.Gmsh3D)
        Dim nodeId1 As Integer = mesh3d.addgetPointInVolume(x, y, z)
        mesh3d.points(nodeId1).addInSurfaces = True
        mesh3d.points(nodeId1).addInLines = True
    End Sub
    ''' <summary>
    ''' Matches by exact Double equality on x, y and z and keeps the first hit; if no node matches,
    ''' LoadNode is left as it was.
    ''' </summary>
    Public Sub FindNode(ByRef slabNodes As List(Of FEnode3D))
        For j = 0 To slabNodes.Count - 1
            If slabNodes(j).x = x Then
                If slabNodes(j).y = y Then
                    If slabNodes(j).z = z Then
                        LoadNode = slabNodes(j)
                        Exit For
                    End If
                End If
            End If
        Next
    End Sub
    Public Sub record(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        ' When enabled and active, writes one pointload line with this stage's three forces and
        ' three moments at the bound node.
        If disablestruct Or Not isActive(stg) Then
        Else
            outputfile.WriteLine("pointload " & LoadNode.id & " " & Px(stg) & " " & Py(stg) & " " & Pz(stg) & " " & Mx(stg) & " " & Me.My(stg) & " " & Mz(stg))
        End If

    End Sub
    Private graphicObjects3D As New List(Of GraphicsObjectInt)
    Public Sub updateGraphics(ByRef Arrow_t As Double, ByRef scale_Force As Double, ByRef scale_Moment As Double, ByRef stg As Integer, ByRef color As System.Drawing.Color)
        ' color is ByRef, so the grey used for an inactive stage also reaches the caller.
        If Not isActive(stg) Then color = Drawing.Color.DarkSlateGray
        Me.graphicObjects3D.Clear()
        Dim farrow As New GraphicsObjectInt
        ' Drawn at the point raised 0.1 in z, with length scale_Force times the force magnitude.
        farrow.createArrow({CSng(x), CSng(y), CSng(0.1 + z)}, {CSng(Px(stg)), CSng(Py(stg)), CSng(Pz(stg))}, Arrow_t, scale_Force * Math.Sqrt(Px(stg) ^ 2.0# + Py(stg) ^ 2.0# + Pz(stg) ^ 2.0#), color)
        Me.graphicObjects3D.Add(farrow)

        Dim trapezoid As New GraphicsObjectInt
        ' Two-point line from the point shifted by -P*scale_Force to the point itself, both raised
        ' by the same 0.1.
        Dim xd(1) As Double
        xd(0) = x - Px(stg) * scale_Force
        xd(1) = x
        Dim yd(1) As Double
        yd(0) = y - Py(stg) * scale_Force
        yd(1) = y
        Dim zd(1) As Double
        zd(0) = z - Pz(stg) * scale_Force + 0.1
        zd(1) = (z + 0.1)
        trapezoid.createPerimeter(xd, yd, zd, color)
        Me.graphicObjects3D.Add(trapezoid)

        Dim marrow As New GraphicsObjectInt
        ' The moment is shown as an arc symbol sized by scale_Moment times the moment magnitude.
        marrow.createArcMoment({CSng(x), CSng(y), CSng(0.1 + z)}, {CSng(Mx(stg)), CSng(Me.My(stg)), CSng(Mz(stg))}, Arrow_t, scale_Moment * Math.Sqrt(Mx(stg) ^ 2.0# + Me.My(stg) ^ 2.0# + Mz(stg) ^ 2.0#), color)
        Me.graphicObjects3D.Add(marrow)

    End Sub

    Public Sub renderGraphics()
        For i = 0 To Me.graphicObjects3D.Count - 1
            Me.graphicObjects3D(i).drawWire()
            Me.graphicObjects3D(i).drawGraphics()
        Next
    End Sub
    Public Function getMaxLoad() As Double
        ' Scans every stage and keeps the larger of the force and moment magnitudes, so one value
        ' covers both kinds.
        Dim maxL As Double = 0.0#
        For i = 0 To Pz.GetUpperBound(0)
            maxL = Math.Max(maxL, Math.Sqrt(Px(i) ^ 2.0# + Py(i) ^ 2.0# + Pz(i) ^ 2.0#))
        Next
        For i = 0 To Pz.GetUpperBound(0)
            maxL = Math.Max(maxL, Math.Sqrt(Mx(i) ^ 2.0# + Me.My(i) ^ 2.0# + Mz(i) ^ 2.0#))
        Next
        Return maxL
    End Function
End Class
End Namespace
