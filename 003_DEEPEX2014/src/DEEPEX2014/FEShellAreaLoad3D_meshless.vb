' Converts a triangular distributed load, given as load vectors Q1, Q2 and Q3 at the corners of a
' FElinearTriangle3D, into three equivalent nodal point loads, then writes and draws them for each
' construction stage. The constructor does all the integration once. The Q arrays are shared with
' the caller, so later changes to them reach updateGraphics and getMaxLoad but not the P totals
' that record writes. updateGraphics must run before renderGraphics, which expects the five
' objects it builds, in that order.
Namespace DEEPEX2014
Public Class FEShellAreaLoad3D_meshless
    ''' <summary>
    ''' Corner load vectors (x, y, z) at the element's N1, N2 and N3; the constructor replaces these
    ''' default arrays with the caller's arrays.
    ''' </summary>
    Public Q1() As Double = New Double(2) {}
    Public Q2() As Double = New Double(2) {}
    Public Q3() As Double = New Double(2) {}
    ''' <summary>
    ''' Equivalent nodal forces, summed by the constructor and written unchanged by record.
    ''' </summary>
    Public P1x As Double
    Public P1y As Double
    Public P1z As Double
    Public P2x As Double
    Public P2y As Double
    Public P2z As Double
    Public P3x As Double
    Public P3y As Double
    Public P3z As Double
    Public loadElement As FElinearTriangle3D
    ''' <summary>
    ''' Indexed by stage number stg; false means record writes nothing and the load is drawn grey.
    ''' </summary>
    Public isActive() As Boolean
    ''' <summary>
    ''' Area coordinates of three interior quadrature points, each weighted by one third of the
    ''' area; this rule integrates the quadratic products N*q below exactly.
    ''' </summary>
    Dim ksiV() As Double = {1.0# / 6.0#, 1.0# / 6.0#, 2.0# / 3.0#}
    Dim htaV() As Double = {2.0# / 3.0#, 1.0# / 6.0#, 1.0# / 6.0#}
    Public Sub New(ByRef Q1() As Double, ByRef Q2() As Double, ByRef Q3() As Double, ByRef isactive() As Boolean, ByRef loadElement As FElinearTriangle3D)
        Me.isActive = isactive
        Me.loadElement = loadElement
        Me.Q1 = Q1
        Me.Q2 = Q2
        Me.Q3 = Q3
        For i = 0 To 2
            ' Linear shape functions at point i. For equal corner loads q, N1 takes 1/6, 2/3 and
            ' 1/6 over the three points, so P1 = q*area/3*(1/6+2/3+1/6) = q*area/3, and likewise
            ' for each node.
            Dim N1 As Double = 1.0# - ksiV(i) - htaV(i)
            Dim N2 As Double = ksiV(i)
            Dim N3 As Double = htaV(i)
            ' Load interpolated linearly from the corner values at this quadrature point.
            Dim qx As Double = Q1(0) * N1 + Q2(0) * N2 + Q3(0) * N3
            Dim qy As Double = Q1(1) * N1 + Q2(1) * N2 + Q3(1) * N3
            Dim qz As Double = Q1(2) * N1 + Q2(2) * N2 + Q3(2) * N3
            P1x += N1 * qx * loadElement.area / 3.0#
            P1y += N1 * qy * loadElement.area / 3.0#
            P1z += N1 * qz * loadElement.area / 3.0#
            P2x += N2 * qx * loadElement.area / 3.0#
            P2y += N2 * qy * loadElement.area / 3.0#
            P2z += N2 * qz * loadElement.area / 3.0#
            P3x += N3 * qx * loadElement.area / 3.0#
            P3y += N3 * qy * loadElement.area / 3.0#
            P3z += N3 * qz * loadElement.area / 3.0#
        Next
    End Sub
    Public Sub record(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        ' Nothing is written when structural output is disabled or the load is inactive at stage
        ' stg; otherwise each corner node gets one pointload line whose three moment components
        ' are zero.
        If disablestruct Or Not isActive(stg) Then
        Else
            outputfile.WriteLine("pointload " & loadElement.N1.id & " " & P1x & " " & P1y & " " & P1z & " " & 0 & " " & 0 & " " & 0)
            outputfile.WriteLine("pointload " & loadElement.N2.id & " " & P2x & " " & P2y & " " & P2z & " " & 0 & " " & 0 & " " & 0)
            outputfile.WriteLine("pointload " & loadElement.N3.id & " " & P3x & " " & P3y & " " & P3z & " " & 0 & " " & 0 & " " & 0)
        End If
    End Sub
    Private graphicObjects3D As New List(Of GraphicsObjectInt)
    Public Sub updateGraphics(ByRef Arrow_t As Double, ByRef scale_trap As Double, ByRef stg As Integer, ByRef color As System.Drawing.Color)
        ' Because color is passed ByRef, the caller's variable also becomes DarkSlateGray for an
        ' inactive stage.
        If Not isActive(stg) Then color = Drawing.Color.DarkSlateGray
        Me.graphicObjects3D.Clear()
        Dim arrow1 As New GraphicsObjectInt
        ' One arrow per corner at the node position, along that corner's Q, with length scale_trap
        ' times the magnitude of Q.
        arrow1.createArrow({CSng(loadElement.N1.x), CSng(loadElement.N1.y), CSng(loadElement.N1.z)}, {CSng(Q1(0)), CSng(Q1(1)), CSng(Q1(2))}, Arrow_t, scale_trap * (Math.Sqrt((Q1(0) ^ 2 + Q1(1) ^ 2 + Q1(2) ^ 2))), color)
        Me.graphicObjects3D.Add(arrow1)
        Dim arrow2 As New GraphicsObjectInt
        arrow2.createArrow({CSng(loadElement.N2.x), CSng(loadElement.N2.y), CSng(loadElement.N2.z)}, {CSng(Q2(0)), CSng(Q2(1)), CSng(Q2(2))}, Arrow_t, scale_trap * (Math.Sqrt((Q2(0) ^ 2 + Q2(1) ^ 2 + Q2(2) ^ 2))), color)
        Me.graphicObjects3D.Add(arrow2)
        Dim arrow3 As New GraphicsObjectInt
        arrow3.createArrow({CSng(loadElement.N3.x), CSng(loadElement.N3.y), CSng(loadElement.N3.z)}, {CSng(Q3(0)), CSng(Q3(1)), CSng(Q3(2))}, Arrow_t, scale_trap * (Math.Sqrt((Q3(0) ^ 2 + Q3(1) ^ 2 + Q3(2) ^ 2))), color)
        Me.graphicObjects3D.Add(arrow3)
        Dim trapezoid As New GraphicsObjectInt
        Dim x(2) As Double
        ' Outline through the three nodes, each shifted by -Q*scale_trap.
        x(0) = loadElement.N1.x - Q1(0) * scale_trap
        x(1) = loadElement.N2.x - Q2(0) * scale_trap
        x(2) = loadElement.N3.x - Q3(0) * scale_trap
        Dim y(2) As Double
        y(0) = loadElement.N1.y - Q1(1) * scale_trap
        y(1) = loadElement.N2.y - Q2(1) * scale_trap
        y(2) = loadElement.N3.y - Q3(1) * scale_trap
        Dim z As Double() = {loadElement.N1.z - Q1(2) * scale_trap, loadElement.N2.z - Q2(2) * scale_trap, loadElement.N3.z - Q3(2) * scale_trap}
        trapezoid.createPerimeter(x, y, z, color)
        Me.graphicObjects3D.Add(trapezoid)
        Dim base As New GraphicsObjectInt
        ' Outline of the loaded triangle itself; it is added last, so renderGraphics treats the
        ' final two objects as outlines.
        base.createPerimeter({loadElement.N1.x, loadElement.N2.x, loadElement.N3.x}, {loadElement.N1.y, loadElement.N2.y, loadElement.N3.y}, {loadElement.N1.z, loadElement.N2.z, loadElement.N3.z}, color)
        Me.graphicObjects3D.Add(base)

    End Sub
    Public Sub renderGraphics()

        ' With the five objects from updateGraphics, this loop covers indices 0 to 2, the three
        ' arrows, which get both wire and filled drawing. The last two, the shifted outline and
        ' the base triangle, get wire only.
        For i = 0 To Me.graphicObjects3D.Count - 3
            Me.graphicObjects3D(i).drawWire()
            Me.graphicObjects3D(i).drawGraphics()
        Next
        Me.graphicObjects3D(Me.graphicObjects3D.Count - 2).drawWire()
        Me.graphicObjects3D(Me.graphicObjects3D.Count - 1).drawWire()
    End Sub
    ''' <summary>
    ''' Largest corner load magnitude, or 0 when all three vectors are zero.
    ''' </summary>
    Public Function getMaxLoad() As Double
        Dim maxL As Double = 0.0#
        maxL = Math.Max(maxL, Math.Sqrt(Q1(0) ^ 2.0# + Q1(1) ^ 2.0# + Q1(2) ^ 2.0#))
        maxL = Math.Max(maxL, Math.Sqrt(Q2(0) ^ 2.0# + Q2(1) ^ 2.0# + Q2(2) ^ 2.0#))
        maxL = Math.Max(maxL, Math.Sqrt(Q3(0) ^ 2.0# + Q3(1) ^ 2.0# + Q3(2) ^ 2.0#))
        Return maxL
    End Function
End Class
End Namespace
