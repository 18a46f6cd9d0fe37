' Represents a straight line load between two points, with force and moment intensities per unit
' length given for each stage. addMesh puts the segment into the Gmsh3D geometry. FindSlabNodes
' then gathers the slab nodes lying on the segment, orders them from the first end and computes
' each node's tributary length in Leq. record multiplies those lengths by the intensities to write
' nodal point loads, so it depends on FindSlabNodes having run, since LoadNodes and Leq are paired
' by index. The drawing methods use only the end points and intensities, not the nodes.
Namespace DEEPEX2014
Public Class FEslabLineLoad3D
    ''' <summary>
    ''' Intensities per unit length, one entry per stage; getMaxLoad bounds its loops by qz.
    ''' </summary>
    Public qx() As Double
    Public qy() As Double
    Public qz() As Double
    Public mx() As Double
    Public my() As Double
    Public mz() As Double
    Public x1 As Double
    Public y1 As Double
    Public z1 As Double
    Public x2 As Double
    Public y2 As Double
    Public z2 As Double
    ''' <summary>
    ''' Segment built from the two end points and used to test whether a node lies on the load.
    ''' </summary>
    Public Line As FEline3D
    Public isActive() As Boolean
    Public MeshRefinement As Double
    ''' <summary>
    ''' Filled by FindSlabNodes; after sorting, these are new FEnode3D copies, not the slab node
    ''' objects.
    ''' </summary>
    Public LoadNodes As New List(Of FEnode3D)
    ''' <summary>
    ''' Tributary length for the node at the same index in LoadNodes.
    ''' </summary>
    Public Leq As New List(Of Double)
    Public Sub New(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByRef qx() As Double, ByRef qy() As Double, ByRef qz() As Double, ByRef mx() As Double, ByRef my() As Double, ByRef mz() As Double, ByRef isActive() As Boolean, ByRef meshrefinement As Double)
        Me.MeshRefinement = meshrefinement
        Me.isActive = isActive
        Me.x1 = x1
        Me.y1 = y1
        Me.z1 = z1
        Me.x2 = x2
        Me.y2 = y2
        Me.z2 = z2
        Me.qx = qx
        Me.qy = qy
        Me.qz = qz
        Me.mx = mx
        Me.my = my
        Me.mz = mz
        Line = New FEline3D(x1, y1, z1, x2, y2, z2)
    End Sub
    Friend Sub addMesh(ByRef mesh3d As DEEPEX2014.Gmsh3D)
        ' Adds or fetches both end points, then the segment between them.
        Dim nodeId1 As Integer = mesh3d.addgetPoint(x1, y1, z1)
        Dim nodeId2 As Integer = mesh3d.addgetPoint(x2, y2, z2)
        Dim lid1 As Integer = mesh3d.addgetsegment(mesh3d.points(nodeId1), mesh3d.points(nodeId2), 0)

    End Sub
#Region "find slab nodes"
    ''' <summary>
    ''' Each call appends to LoadNodes and Leq without clearing them.
    ''' </summary>
    Public Sub FindSlabNodes(ByRef slabNodes As List(Of FEnode3D))
        For j = 0 To slabNodes.Count - 1
            If Line.isInLineSegment(slabNodes(j).x, slabNodes(j).y, slabNodes(j).z) Then
                LoadNodes.Add(slabNodes(j))
            End If
        Next
        ' Sorting has to come before adjustLeq, which takes neighbours in the list to be
        ' neighbours along the line.
        NodeSortBydistance(x1, y1, z1, LoadNodes, False)
        adjustLeq()
    End Sub
    ''' <summary>
    ''' Insertion sort by distance from (xo, yo, zo), done on copies of the nodes. Instead of moving
    ''' objects, it shifts coordinates down the list, and ids too when keepIds is False; with
    ''' keepIds True, ids stay at their positions. Ndof is never shifted, so it stays with the
    ''' position. The ByRef nodelist is then replaced by the list of copies.
    ''' </summary>
    Public Sub NodeSortBydistance(ByRef xo As Double, ByRef yo As Double, ByRef zo As Double, ByRef nodelist As List(Of FEnode3D), ByRef keepIds As Boolean)
        Dim D As Double
        Dim sortednodes As New List(Of FEnode3D)
        Dim i As Integer
        For i = 0 To nodelist.Count - 1
            sortednodes.Add(New FEnode3D(nodelist(i).id, nodelist(i).x, nodelist(i).y, nodelist(i).z, nodelist(i).Ndof))

        Next
        For j = 1 To sortednodes.Count - 1
            ' Values of entry j are saved first, because the shifts below overwrite that slot.
            Dim pointdist As Double = Math.Sqrt((sortednodes(j).y - yo) ^ 2 + (sortednodes(j).x - xo) ^ 2 + (sortednodes(j).z - zo) ^ 2) ' node distance from the reference point
            Dim id As Integer
            If keepIds = False Then id = sortednodes(j).id
            Dim xk As Double = sortednodes(j).x
            Dim yk As Double = sortednodes(j).y
            Dim zk As Double = sortednodes(j).z

            i = j - 1
            ' Every earlier entry farther from the reference point moves up one slot; an equal
            ' distance stops the shift, so ties keep their order. For distances 3, 1 and 2, pass j
            ' = 1 puts 1 first, and pass j = 2 moves 3 up again, giving 1, 2, 3.
            While ((i >= 0) AndAlso (Math.Sqrt((sortednodes(i).y - yo) ^ 2 + (sortednodes(i).x - xo) ^ 2 + (sortednodes(i).z - zo) ^ 2) > pointdist))
                sortednodes(i + 1).y = sortednodes(i).y
                If keepIds = False Then sortednodes(i + 1).id = sortednodes(i).id
                sortednodes(i + 1).x = sortednodes(i).x
                sortednodes(i + 1).z = sortednodes(i).z
                i = i - 1
            End While
            sortednodes(i + 1).y = yk
            sortednodes(i + 1).x = xk
            sortednodes(i + 1).z = zk
            If keepIds = False Then sortednodes(i + 1).id = id

        Next
        nodelist = sortednodes


    End Sub
    ''' <summary>
    ''' An end node gets half of its one adjacent gap and an inner node half of both gaps, so the
    ''' lengths add up to the distance from the first node to the last. Nodes at 0, 1 and 3 along
    ''' the line give 0.5, 1.5 and 1. With fewer than two nodes, nothing is added.
    ''' </summary>
    Public Sub adjustLeq()
        'the two end nodes
        If LoadNodes.Count >= 2 Then
            Leq.Add(NodeDist(LoadNodes(0), LoadNodes(1)) / 2)
            'the nodes between
            For i = 1 To LoadNodes.Count - 2
                Leq.Add(NodeDist(LoadNodes(i), LoadNodes(i - 1)) / 2.0# + NodeDist(LoadNodes(i), LoadNodes(i + 1)) / 2.0#)
            Next
            Leq.Add(NodeDist(LoadNodes(LoadNodes.Count - 1), LoadNodes(LoadNodes.Count - 2)) / 2)
        End If
    End Sub
    Public Function NodeDist(ByRef n1 As FEnode3D, ByRef n2 As FEnode3D) As Double
        Return Math.Sqrt((n1.x - n2.x) ^ 2.0# + (n1.y - n2.y) ^ 2.0# + (n1.z - n2.z) ^ 2.0#) ' distance between the two nodes
    End Function
#End Region
    Public Sub record(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        ' Each load node gets this stage's intensities times its tributary length; qz = -5 with
        ' Leq = 1.5 gives a z force of -7.5.
        If disablestruct Or Not isActive(stg) Then
        Else
            For i = 0 To LoadNodes.Count - 1
                outputfile.WriteLine("pointload " & LoadNodes(i).id & " " & qx(stg) * Leq(i) & " " & qy(stg) * Leq(i) & " " & qz(stg) * Leq(i) & " " & mx(stg) * Leq(i) & " " & my(stg) * Leq(i) & " " & mz(stg) * Leq(i))
            Next
        End If
    End Sub
    Private graphicObjects3D As New List(Of GraphicsObjectInt)
    Public Sub updateGraphics(ByRef Arrow_t As Double, ByRef scale_trap As Double, ByRef stg As Integer, ByRef color As System.Drawing.Color)
        ' color is ByRef, so the grey used for an inactive stage also reaches the caller.
        If Not isActive(stg) Then color = Drawing.Color.DarkSlateGray
        Me.graphicObjects3D.Clear()


        '###force
        If (qx(stg) <> 0.0# Or qy(stg) <> 0.0# Or qz(stg) <> 0.0#) Then

            Dim arrow1 As New GraphicsObjectInt
            ' Arrows at both ends, raised 0.1 in z and sized by scale_trap times the intensity
            ' magnitude.
            arrow1.createArrow({CSng(x1), CSng(y1), CSng(0.1 + z1)}, {CSng(qx(stg)), CSng(qy(stg)), CSng(qz(stg))}, Arrow_t, scale_trap * (Math.Sqrt((qx(stg) ^ 2.0# + qy(stg) ^ 2.0# + qz(stg) ^ 2.0#))), color)
            Me.graphicObjects3D.Add(arrow1)
            Dim arrow2 As New GraphicsObjectInt
            arrow2.createArrow({CSng(x2), CSng(y2), CSng(0.1 + z2)}, {CSng(qx(stg)), CSng(qy(stg)), CSng(qz(stg))}, Arrow_t, scale_trap * (Math.Sqrt((qx(stg) ^ 2.0# + qy(stg) ^ 2.0# + qz(stg) ^ 2.0#))), color)
            Me.graphicObjects3D.Add(arrow2)

            Dim trapezoid As New GraphicsObjectInt
            ' Four corners, the two ends shifted by -q*scale_trap followed by the ends themselves,
            ' form a closed band along the line.
            Dim x(3) As Double
            x(0) = x1 - qx(stg) * scale_trap
            x(1) = x2 - qx(stg) * scale_trap
            x(2) = x2
            x(3) = x1
            Dim y(3) As Double
            y(0) = y1 - qy(stg) * scale_trap
            y(1) = y2 - qy(stg) * scale_trap
            y(2) = y2
            y(3) = y1
            Dim z(3) As Double
            z(0) = z1 - qz(stg) * scale_trap + 0.1
            z(1) = z2 - qz(stg) * scale_trap + 0.1
            z(2) = z2 + 0.1
            z(3) = z1 + 0.1
            trapezoid.createPerimeter(x, y, z, color)
            Me.graphicObjects3D.Add(trapezoid)
        End If
        '###moment
        If (mx(stg) <> 0.0# Or my(stg) <> 0.0# Or mz(stg) <> 0.0#) Then

            Dim arrow11 As New GraphicsObjectInt
            arrow11.createArrow({CSng(x1), CSng(y1), CSng(0.1 + z1)}, {CSng(mx(stg)), CSng(my(stg)), CSng(mz(stg))}, Arrow_t, scale_trap * (Math.Sqrt((mx(stg) ^ 2.0# + my(stg) ^ 2.0# + mz(stg) ^ 2.0#))), color)
            Me.graphicObjects3D.Add(arrow11)
            Dim momentVersor As New GraphicsObjectInt
            ' Unit moment direction; the enclosing test keeps momentNorm nonzero. The second arrow
            ' at each end starts Arrow_t back along this direction, so each end shows two arrows
            ' in line.
            Dim momentNorm As Double = Math.Sqrt(mx(stg) ^ 2.0# + my(stg) ^ 2.0# + mz(stg) ^ 2.0#)
            Dim momentVerorVectors As Double() = {mx(stg) / momentNorm, my(stg) / momentNorm, mz(stg) / momentNorm}
            momentVersor.createArrow({CSng(x1 - Arrow_t * momentVerorVectors(0)), CSng(y1 - Arrow_t * momentVerorVectors(1)), CSng(0.1 + z1 - Arrow_t * momentVerorVectors(2))}, {CSng(mx(stg)), CSng(my(stg)), CSng(mz(stg))}, Arrow_t, scale_trap * (Math.Sqrt((mx(stg) ^ 2.0# + my(stg) ^ 2.0# + mz(stg) ^ 2.0#))), color)
            Me.graphicObjects3D.Add(momentVersor)
            Dim arrow22 As New GraphicsObjectInt
            arrow22.createArrow({CSng(x2), CSng(y2), CSng(0.1 + z2)}, {CSng(mx(stg)), CSng(my(stg)), CSng(mz(stg))}, Arrow_t, scale_trap * (Math.Sqrt((mx(stg) ^ 2.0# + my(stg) ^ 2.0# + mz(stg) ^ 2.0#))), color)
            Me.graphicObjects3D.Add(arrow22)
            Dim momentVersor2 As New GraphicsObjectInt
            momentVersor2.createArrow({CSng(x2 - Arrow_t * momentVerorVectors(0)), CSng(y2 - Arrow_t * momentVerorVectors(1)), CSng(0.1 + z2 - Arrow_t * momentVerorVectors(2))}, {CSng(mx(stg)), CSng(my(stg)), CSng(mz(stg))}, Arrow_t, scale_trap * (Math.Sqrt((mx(stg) ^ 2.0# + my(stg) ^ 2.0# + mz(stg) ^ 2.0#))), color)
            Me.graphicObjects3D.Add(momentVersor2)
            Dim trapezoid As New GraphicsObjectInt
            ' Same band construction as for the force, using the moment components.
            Dim x(3) As Double
            x(0) = x1 - mx(stg) * scale_trap
            x(1) = x2 - mx(stg) * scale_trap
            x(2) = x2
            x(3) = x1
            Dim y(3) As Double
            y(0) = y1 - my(stg) * scale_trap
            y(1) = y2 - my(stg) * scale_trap
            y(2) = y2
            y(3) = y1
            Dim z(3) As Double
            z(0) = z1 - mz(stg) * scale_trap + 0.1
            z(1) = z2 - mz(stg) * scale_trap + 0.1
            z(2) = z2 + 0.1
            z(3) = z1 + 0.1
            trapezoid.createPerimeter(x, y, z, color)
            Me.graphicObjects3D.Add(trapezoid)
        End If
    End Sub
    Public Sub renderGraphics()
        For i = 0 To Me.graphicObjects3D.Count - 1
            Me.graphicObjects3D(i).drawWire()
            Me.graphicObjects3D(i).drawGraphics()
        Next
    End Sub
    Public Function getMaxLoad() As Double
        ' Largest force or moment intensity over all stages.
        Dim maxL As Double = 0.0#
        For i = 0 To qz.GetUpperBound(0)
            maxL = Math.Max(maxL, Math.Sqrt(qx(i) ^ 2.0# + qy(i) ^ 2.0# + qz(i) ^ 2.0#))
        Next
        For i = 0 To qz.GetUpperBound(0)
            maxL = Math.Max(maxL, Math.Sqrt(mx(i) ^ 2.0# + my(i) ^ 2.0# + mz(i) ^ 2.0#))
        Next
        Return maxL
    End Function
End Class
End Namespace
