''' <summary>
''' Builds a 4×4 flow matrix for a boundary segment from its length L, the Euclidean distance
''' between the two nodes, and from K and the thickness. Each diagonal term is K·L/(2·Thick) +
''' K·Thick/(2·L). Pairs 0–1 and 2–3 couple by −K·Thick/(2·L), pairs 0–2 and 1–3 by −K·L/(2·Thick),
''' and all other terms are 0. For example, K=1, L=2 and Thick=1 give a diagonal of 1.25, a 0–2 term
''' of −1 and a 0–1 term of −0.25. getQflow scales H1 or H2 by K·L/(2·Thick) for indices 0 and 1 and
''' returns 0 for the others.
''' </summary>
Public Class PermeabilityBoundary
    Dim L, Thick, K As Double
    Dim Cflow(3, 3), H1, H2 As Double
    Public nodesId(1) As Integer
    Public Sub New(ByVal nodei As node2d, ByVal nodej As node2d, ByVal K As Double, ByVal Thickness As Double,
                   ByRef H1 As Double, ByRef H2 As Double)
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        Me.L = Math.Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2)
        Me.K = K
        Me.Thick = Thickness
        Me.H1 = H1
        Me.H2 = H2
        Dim i As Integer
        For i = 0 To 3
            Cflow(i, i) = K * L / (2 * Thick) + K * Thick / (2 * L)
        Next
        Cflow(0, 1) = -K * Thick / (2 * L)
        Cflow(1, 0) = -K * Thick / (2 * L)
        Cflow(0, 2) = -K * L / (2 * Thick)
        Cflow(2, 0) = -K * L / (2 * Thick)
        Cflow(3, 1) = -K * L / (2 * Thick)
        Cflow(1, 3) = -K * L / (2 * Thick)
        Cflow(2, 3) = -K * Thick / (2 * L)
        Cflow(3, 2) = -K * Thick / (2 * L)
    End Sub

    Public Function getCflow(ByVal i As Integer, ByVal j As Integer)
        Return Cflow(i, j)
    End Function
    Public Function getQflow(ByVal i As Integer)
        If i = 0 Then
            Return H1 * K * L / (2 * Thick)
        ElseIf i = 1 Then
            Return H2 * K * L / (2 * Thick)
        Else
            Return 0
        End If
    End Function
End Class
