Namespace DEEPEX2014
''' <summary>
''' A track sleeper: a block of width W along the track, length L across it and height H, set
''' on the ballast top at (xc, yc, zc) with the local axes of the track there (xlocal along the
''' track, ylocal across, zlocal up). Sgauge is the rail gauge (rails at +-Sgauge/2 along
''' ylocal); E and v its elastic constants. Corners holds the 8 block corners, bottom then top.
''' </summary>
Public Class FEsleeper3D
    Public xc, yc, zc As Double
    Public xlocal(), ylocal(), zlocal() As Double
    Public W, L, H, Sgauge, E, v As Double
    Public Corners As New List(Of FEnode3D)

    Public Sub New(ByVal xc As Double, ByVal yc As Double, ByVal zc As Double, ByVal xlocal() As Double, ByVal ylocal() As Double, ByVal zlocal() As Double,
                   ByVal W As Double, ByVal L As Double, ByVal H As Double, ByVal Sgauge As Double, ByVal E As Double, ByVal v As Double)
        Me.xc = xc : Me.yc = yc : Me.zc = zc
        Me.xlocal = xlocal : Me.ylocal = ylocal : Me.zlocal = zlocal
        Me.W = W : Me.L = L : Me.H = H : Me.Sgauge = Sgauge : Me.E = E : Me.v = v
        Dim id As Integer = 0
        For Each h1 In {0.0, H}
            For Each s In {New Double() {-1, -1}, New Double() {1, -1}, New Double() {1, 1}, New Double() {-1, 1}}
                Dim a = s(0) * W / 2, b = s(1) * L / 2
                Corners.Add(New FEnode3D(id, xc + a * xlocal(0) + b * ylocal(0) + h1 * zlocal(0),
                                         yc + a * xlocal(1) + b * ylocal(1) + h1 * zlocal(1),
                                         zc + a * xlocal(2) + b * ylocal(2) + h1 * zlocal(2), 3))
                id += 1
            Next
        Next
    End Sub
End Class
End Namespace
