' Holds a single imposed displacement at a fixed point, with one degree-of-freedom number and a
' value for each stage. addMesh forces a mesh node at the point, and FindNode links that node
' after meshing. record writes one ImposedDisplacement line for the stage.
Imports System.IO

Namespace DEEPEX2014
Public Class FEpointImposedDisp3D
    Public U As Double()

    Public Ndof As Integer
    Public x, y, z As Double

    Public isActive As Boolean()
    Public LoadNode As FEnode3D
    Dim graphicObjects3D As New List(Of GraphicsObjectInt)

    Public Sub New(ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef isactive As Boolean(), ByRef U As Double(), ByRef ndof As Integer)

        Me.isActive = isactive
        Me.x = x
        Me.y = y
        Me.z = z
        Me.U = U
        Me.Ndof = ndof
    End Sub
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        ' The flags ask the mesher to keep the point when it builds surfaces and lines, so that a
        ' node lands exactly on it.
        Dim pointid As Integer = mesh3d.addgetPointInVolume(x, y, z)
        mesh3d.points(pointid).addInSurfaces = True
        mesh3d.points(pointid).addInLines = True
    End Sub
    ''' <summary>
    ''' Uses exact equality on all three coordinates and takes the first match. If no node matches,
    ''' LoadNode keeps its previous value.
    ''' </summary>
    Public Sub FindNode(ByRef Nodes As List(Of FEnode3D))
        For i = 0 To Nodes.Count - 1
            If Nodes(i).x = x Then
                If Nodes(i).y = y Then
                    If Nodes(i).z = z Then
                        LoadNode = Nodes(i)
                        Exit For
                    End If
                End If
            End If
        Next


    End Sub
    Public Sub record(ByRef outputfile As StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)

        If (disablestruct = True) Or (isActive(stg) = False) Then Exit Sub
        ' Ndof selects the single direction that is constrained, and U(stg) is its value.
        outputfile.WriteLine("ImposedDisplacement " & LoadNode.id & " " & Ndof & " " & U(stg))

    End Sub
    Public Sub updateGraphics(ByRef Arrow_t As Double, ByRef scale_Force As Double, ByRef scale_Moment As Double, _
                             ByRef stg As Integer, ByRef color As Color)

    End Sub
    Public Sub renderGraphics()
        For i = 0 To graphicObjects3D.Count - 1
            graphicObjects3D(i).drawWire()
            graphicObjects3D(i).drawGraphics()
        Next

    End Sub
End Class
End Namespace
