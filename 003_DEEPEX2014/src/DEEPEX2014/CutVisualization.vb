' Decides whether a point is drawn for a cut: points on the plane or on side 1 are shown, and
' points on side -1 are hidden.
Namespace DEEPEX2014
    Public Class CutVisualization
        Dim Plane As FEplane3D

        Sub New(ByRef plane As FEplane3D, ByRef side As Integer)
            Me.Plane = plane

        End Sub

        Public Function Visualize(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Boolean

            Select Case Plane.SideOfPlane(x, y, z)
                Case 0, 1
                    Return True
                Case -1
                    Return False
            End Select

        End Function

    End Class

End Namespace
