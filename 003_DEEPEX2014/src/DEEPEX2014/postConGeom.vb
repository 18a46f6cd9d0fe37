' Provides hooks that adjust node positions after the geometry is built: the base method leaves a
' node unchanged, and the cylinder version moves it radially onto a cylinder around a centre line.
Namespace DEEPEX2014
Public Class postConGeom

    Public Sub New()

    End Sub

    Public Overridable Sub ModifyNode(ByRef node As FEnode3D)

        'Empty method

    End Sub

End Class
End Namespace

Namespace DEEPEX2014
Public Class postConGeom_Cylinder
    Inherits postConGeom

    Dim CenterLine As FEline3D
    Dim R As Double

    Public Sub New(ByRef centerline As FEline3D, ByRef R As Double)
        Me.CenterLine = centerline
        Me.R = R
    End Sub

    ''' <summary>
    ''' Moves the node along the perpendicular from the centre line to distance R. With the
    ''' projection at (0,0,5), a node at (2,0,5) and R = 1, l = 2 and the node goes to (1,0,5).
    ''' Nodes on the line (l = 0) or already within 1e-6 of R are left as they are.
    ''' </summary>
    Public Overrides Sub ModifyNode(ByRef node As DEEPEX2014.FEnode3D)

        Dim pi() As Double 'Projection point
        Dim vi() As Double
        Dim n, l As Double

        pi = CenterLine.ProjectPointToLine(node.x, node.y, node.z)
        vi = {node.x - pi(0), node.y - pi(1), node.z - pi(2)}
        l = Math.Sqrt(LinearAlgebra3D.dotproduct3D(vi, vi))
        If l = 0 OrElse Math.Abs(l - R) < 0.000001 Then Return
        node.x = pi(0) + R / l * vi(0)
        node.y = pi(1) + R / l * vi(1)
        node.z = pi(2) + R / l * vi(2)
        Return

    End Sub

End Class
End Namespace
