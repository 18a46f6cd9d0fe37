' Models a point load at a fixed location, with force components for each stage. addMesh forces a
' mesh node at the point, and FindSoilNodes links that node by exact coordinates after meshing.
' record writes the nodal force for the stage, and updateGraphics and renderGraphics draw it.
Imports System.IO

Namespace DEEPEX2014
Public Class FEpointloadSoil3D
    Public Px() As Double
    Public Py() As Double
    Public Pz() As Double
    Public x, y, z As Double
    Public isActive As Boolean()
    Public LoadNode As FEnode3D
    Dim graphicObjects3D As New List(Of GraphicsObjectInt)

    Public Sub New(ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef px() As Double, ByRef py() As Double, ByRef pz() As Double, ByRef isActive As Boolean())
        Me.isActive = isActive
        Me.x = x
        Me.y = y
        Me.z = z
        Me.Px = px
        Me.Py = py
        Me.Pz = pz
    End Sub
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        Dim pointid As Integer = mesh3d.addgetPointInVolume(x, y, z)
        mesh3d.points(pointid).addInSurfaces = True
        mesh3d.points(pointid).addInLines = True
    End Sub
    ''' <summary>
    ''' Only identical coordinates match, so the node must come from the point added in addMesh. If
    ''' nothing matches, LoadNode keeps its earlier value.
    ''' </summary>
    Public Sub FindSoilNodes(ByRef soilNodes As List(Of FEnode3D))

        For i = 0 To soilNodes.Count - 1
            If soilNodes(i).x = x Then
                If soilNodes(i).y = y Then
                    If soilNodes(i).z = z Then
                        LoadNode = soilNodes(i)
                        Exit For
                    End If
                End If
            End If
        Next


    End Sub
    Public Sub record(ByRef outputfile As StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)

        If (disablestruct = True) Or (isActive(stg) = False) Then Exit Sub
        ' Forces are written as given, without the tributary-length scaling used for line loads.
        outputfile.WriteLine("pointload " & LoadNode.id & " " & Px(stg) & " " & Py(stg) & " " & Pz(stg))


    End Sub
    ''' <summary>
    ''' Unlike the line load, drawing is not skipped for a zero load; the arrow then has zero
    ''' length. color is passed ByRef, so the gray used for an inactive stage also reaches the
    ''' caller.
    ''' </summary>
    Public Sub updateGraphics(ByRef Arrow_t As Double, ByRef scale_Force As Double, _
                              ByRef stg As Integer, ByRef color As Color)
        If isActive(stg) = False Then color = Color.DarkSlateGray
        graphicObjects3D.Clear()
        Dim arrow1 As New GraphicsObjectInt
        arrow1.createArrow( _
                          New Single() {CSng(x), CSng(y), CSng(0.1 + z)}, _
                          New Single() {CSng(Px(stg)), CSng(Py(stg)), CSng(Pz(stg))}, _
                           Arrow_t, _
                           scale_Force * Math.Sqrt((Px(stg)) ^ 2 + _
                                                  (Py(stg)) ^ 2 + _
                                                  (Pz(stg)) ^ 2), color)
        graphicObjects3D.Add(arrow1)

        Dim perimeterForce As New GraphicsObjectInt
        ' Draws a two-point line from the tail of the scaled load vector to the load point, with
        ' both points lifted 0.1 in z like the arrow.
        perimeterForce.createPerimeter( _
                                        New Double() {x - Px(stg) * scale_Force, x}, _
                                        New Double() {y - Py(stg) * scale_Force, y}, _
                                        New Double() {z - Pz(stg) * scale_Force + 0.1, z + 0.1}, _
                                        color)
        graphicObjects3D.Add(perimeterForce)

    End Sub
    Public Sub renderGraphics()
        For i = 0 To graphicObjects3D.Count - 1
            graphicObjects3D(i).drawWire()
            graphicObjects3D(i).drawGraphics()
        Next

    End Sub
    ''' <summary>
    ''' Returns the largest magnitude over the stages indexed by Pz, or 0 for an all-zero load.
    ''' </summary>
    Public Function getMaxLoad() As Double
        Dim maxload As Double = 0

        For i = 0 To Pz.GetUpperBound(0)
            maxload = Math.Max(maxload, Math.Sqrt(Px(i) ^ 2 + Py(i) ^ 2 + Pz(i) ^ 2))

        Next

        Return maxload
    End Function
End Class
End Namespace
