' Represents a line load between two points in the soil mesh, with load components for each stage,
' and turns it into nodal point loads. addMesh puts the segment into the Gmsh model so that mesh
' nodes fall on it. After meshing, FindSoilNodes collects the soil nodes on the segment, orders
' them from the first endpoint and computes each node's tributary length into Leq. record then
' writes one pointload per node as the stage intensity times that length. LoadNodes and Leq are
' parallel lists with matching indexes.
Imports System.IO

Namespace DEEPEX2014
Public Class FElinearloadSoil3D
    Public qx() As Double
    Public qy() As Double
    Public qz() As Double
    Public x1, y1, z1, x2, y2, z2 As Double
    Public Line As FEline3D
    Public isActive As Boolean()
    Public MeshRefinement As Double
    Public LoadNodes As New List(Of FEnode3D)
    Public Leq As New List(Of Double)
    Dim graphicObjects3D As New List(Of GraphicsObjectInt)

    Public Sub New(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, ByRef qx() As Double, ByRef qy() As Double, ByRef qz() As Double, ByRef isActive As Boolean(), ByRef meshrefinement As Double)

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
        Line = New FEline3D(x1, y1, z1, x2, y2, z2)
    End Sub
    ''' <summary>
    ''' Registers both endpoints and the segment between them so the mesher places nodes along the
    ''' load line. The returned segment id is not used afterward.
    ''' </summary>
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)

        Dim pointid1 As Integer = mesh3d.addgetPoint(x1, y1, z1)
        Dim pointid2 As Integer = mesh3d.addgetPoint(x2, y2, z2)

        Dim id As Integer = mesh3d.addgetsegment(mesh3d.points(pointid1), mesh3d.points(pointid2), 0)


    End Sub
    ''' <summary>
    ''' The sort by distance from (x1,y1,z1) must run before adjustLeq, because adjustLeq treats
    ''' neighbours in the list as neighbours along the line.
    ''' </summary>
    Public Sub FindSoilNodes(ByRef soilNodes As List(Of FEnode3D))

        For i = 0 To soilNodes.Count - 1
            If Line.isInLineSegment(soilNodes(i).x, soilNodes(i).y, soilNodes(i).z) Then
                LoadNodes.Add(soilNodes(i).copyme)
            End If
        Next

        NodeSortBydistance( _
                x1, y1, z1, LoadNodes, False)

        adjustLeq()

    End Sub
    ''' <summary>
    ''' Insertion sort by distance from (xo,yo,zo), done on new FEnode3D objects; nodelist is then
    ''' replaced by the new list. Coordinates move between slots, but ids move only when keepIds is
    ''' False. With keepIds True each slot keeps its original id, and in both cases Ndof stays with
    ''' its slot. Example: distances 3, 1, 2 come out as 1, 2, 3.
    ''' </summary>
    Public Sub NodeSortBydistance(ByRef xo As Double, ByRef yo As Double, ByRef zo As Double, ByRef nodelist As List(Of FEnode3D), ByRef keepIds As Boolean)
        'FindashMin SortID kai SortNodeS
        Dim SortNodeS As New List(Of FEnode3D)

        For i = 0 To nodelist.Count - 1
            SortNodeS.Add(New FEnode3D(nodelist(i).id, nodelist(i).x, _
                                    nodelist(i).y, nodelist(i).z, nodelist(i).Ndof))
        Next

        Dim ashDistance As Double
        Dim ashId As Integer
        Dim ashx As Double
        Dim ashy As Double
        Dim ashz As Double
        Dim j As Integer

        ' Starts at 1 because a one-element prefix is already sorted. The held values (ash*) are
        ' saved before the shift overwrites their slot.
        For i = 1 To SortNodeS.Count - 1

            ashDistance = Math.Sqrt((SortNodeS(i).y - yo) ^ 2 + _
                                    (SortNodeS(i).x - xo) ^ 2 + _
                                    (SortNodeS(i).z - zo) ^ 2)

            If keepIds = False Then ashId = SortNodeS(i).id


            ashx = SortNodeS(i).x
            ashy = SortNodeS(i).y
            ashz = SortNodeS(i).z
            j = i - 1

            ' Shifts farther nodes one slot to the right and stops at the first node that is not
            ' farther, so nodes at equal distance keep their input order.
            Do Until j < 0
                If Math.Sqrt((SortNodeS(j).y - yo) ^ 2 + _
                             (SortNodeS(j).x - xo) ^ 2 + _
                             (SortNodeS(j).z - zo) ^ 2) <= ashDistance Then
                    Exit Do
                End If

                SortNodeS(j + 1).y = SortNodeS(j).y
                If keepIds = False Then SortNodeS(j + 1).id = SortNodeS(j).id
                SortNodeS(j + 1).x = SortNodeS(j).x
                SortNodeS(j + 1).z = SortNodeS(j).z
                j = j - 1
            Loop

            SortNodeS(j + 1).y = ashy
            SortNodeS(j + 1).x = ashx
            SortNodeS(j + 1).z = ashz
            If keepIds = False Then SortNodeS(j + 1).id = ashId


        Next

        nodelist = SortNodeS
    End Sub
    ''' <summary>
    ''' Each interior node gets half the distance to each neighbour, and each end node gets only one
    ''' half. Example: nodes at 0, 1 and 3 along the line give Leq 0.5, 1.5 and 1.0, which sum to
    ''' the 3.0 span. With fewer than two nodes, nothing is added.
    ''' </summary>
    Public Sub adjustLeq()
        If LoadNodes.Count >= 2 Then
            Leq.Add(NodeDist(LoadNodes(0), LoadNodes(1)) / 2)

            For i = 1 To LoadNodes.Count - 2

                Leq.Add(NodeDist(LoadNodes(i), LoadNodes(i - 1)) / 2 + _
                        NodeDist(LoadNodes(i), LoadNodes(i + 1)) / 2)

            Next

            Leq.Add(NodeDist(LoadNodes(LoadNodes.Count - 1), LoadNodes(LoadNodes.Count - 2)) / 2)
        End If
    End Sub
    Function NodeDist(ByRef n1 As FEnode3D, ByRef n2 As FEnode3D) As Double
        Return Math.Sqrt((n1.x - n2.x) ^ 2 + (n1.y - n2.y) ^ 2 + (n1.z - n2.z) ^ 2)
    End Function
    ''' <summary>
    ''' Lumps the distributed load into nodal forces: node i receives q(stg)·Leq(i) for each
    ''' component. Nothing is written when structures are disabled or the load is inactive at this
    ''' stage.
    ''' </summary>
    Public Sub record(ByRef outputfile As StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        If (disablestruct = True) Or (isActive(stg) = False) Then Exit Sub
        For i = 0 To LoadNodes.Count - 1

            outputfile.WriteLine("pointload " & LoadNodes(i).id & " " & qx(stg) * Leq(i) & " " & qy(stg) * Leq(i) & " " & qz(stg) * Leq(i))
        Next

    End Sub
    Public Sub updateGraphics(ByRef Arrow_t As Double, ByRef scale_trap As Double, _
                              ByRef stg As Integer, ByRef color As Color)
        ' color is passed ByRef, so the gray also replaces the caller's variable.
        If isActive(stg) = False Then color = Color.DarkSlateGray
        ' The list is cleared first, so a stage with zero load leaves nothing to draw.
        graphicObjects3D.Clear()

        If qx(stg) <> 0 Or qy(stg) <> 0 Or qz(stg) <> 0 Then


            Dim arrow1 As New GraphicsObjectInt
            ' Draws an arrow at each endpoint along the load vector, with length scaled by the
            ' load magnitude. The 0.1 z lift is applied to every drawn point.
            arrow1.createArrow( _
                              New Single() {CSng(x1), CSng(y1), CSng(0.1 + z1)}, _
                              New Single() {CSng(qx(stg)), CSng(qy(stg)), CSng(qz(stg))}, _
                               Arrow_t, _
                               scale_trap * Math.Sqrt((qx(stg)) ^ 2 + _
                                                      (qy(stg)) ^ 2 + _
                                                      (qz(stg)) ^ 2), color)
            graphicObjects3D.Add(arrow1)

            Dim arrow1a As New GraphicsObjectInt
            arrow1a.createArrow( _
                              New Single() {CSng(x2), CSng(y2), CSng(0.1 + z2)}, _
                              New Single() {CSng(qx(stg)), CSng(qy(stg)), CSng(qz(stg))}, _
                               Arrow_t, _
                               scale_trap * Math.Sqrt((qx(stg)) ^ 2 + _
                                                      (qy(stg)) ^ 2 + _
                                                      (qz(stg)) ^ 2), color)
            graphicObjects3D.Add(arrow1a)

            Dim perimeterForce As New GraphicsObjectInt
            ' Builds a quadrilateral from the two endpoints and the same points moved back along
            ' the load by q·scale_trap, joining the tails of the two arrows.
            perimeterForce.createPerimeter( _
                                            New Double() {x1 - qx(stg) * scale_trap, x2 - qx(stg) * scale_trap, x2, x1}, _
                                            New Double() {y1 - qy(stg) * scale_trap, y2 - qy(stg) * scale_trap, y2, y1}, _
                                            New Double() {z1 - qz(stg) * scale_trap + 0.1, z2 - qz(stg) * scale_trap + 0.1, z2 + 0.1, z1 + 0.1}, _
                                            color)
            graphicObjects3D.Add(perimeterForce)
        End If
    End Sub
    Public Sub renderGraphics()
        For i = 0 To graphicObjects3D.Count - 1
            graphicObjects3D(i).drawWire()
            graphicObjects3D(i).drawGraphics()
        Next

    End Sub
    ''' <summary>
    ''' Returns the largest load magnitude over all stages. The loop uses qz's bounds, so qx and qy
    ''' need at least as many entries. The result is zero when every stage is unloaded.
    ''' </summary>
    Public Function getMaxLoad() As Double
        Dim maxload As Double = 0

        For i = 0 To qz.GetUpperBound(0)
            maxload = Math.Max(maxload, Math.Sqrt(qx(i) ^ 2 + qy(i) ^ 2 + qz(i) ^ 2))

        Next

        Return maxload
    End Function
End Class
End Namespace
