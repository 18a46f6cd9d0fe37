' Builds a conductivity matrix for a seepage interface, either across four nodes or as a two-node
' element with fixed heads H1 and H2. The constructors store the node ids, the length L between
' the first two nodes, the permeability K and the thickness. calculateShapeFunction must run
' before getCflow, because it fills Cflow. getQflow gives the flow terms driven by H1 and H2.
Imports System.Math

Public Class permeabilityInterface2D : Inherits Element
    Private L As Double
    Private Thick As Double
    Dim K As Double
    Dim Cflow(3, 3) As Double
    Private H1 As Double
    Private H2 As Double

    Public Sub New(nodei As node2d, nodej As node2d, nodek As node2d, nodel As node2d, K As Double, Thickness As Double)

        Me.hasShapeFunctions = True
        Me.hasFlow = True
        Me.hasDistributedLoad = False
        Me.isSoilElement = False
        ReDim nodesId(3)
        numDofs = 2
        numNodes = 4
        elementType = 9
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        nodesId(2) = nodek.nodeId
        nodesId(3) = nodel.nodeId
        ' L is measured between nodei and nodej only, and the other nodes do not enter it.
        L = Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2)
        Me.K = K
        Me.Thick = Thickness

    End Sub
    Public Sub New(nodei As node2d, nodej As node2d, K As Double, Thickness As Double, ByRef H1 As Double, ByRef H2 As Double)

        Me.hasShapeFunctions = True
        Me.hasFlow = True
        Me.hasDistributedLoad = False
        Me.isSoilElement = False
        ReDim nodesId(1)
        numDofs = 2
        numNodes = 2
        elementType = 9
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        L = Sqrt((nodei.x - nodej.x) ^ 2 + (nodei.y - nodej.y) ^ 2)
        Me.K = K
        Me.Thick = Thickness
        Me.H1 = H1
        Me.H2 = H2

    End Sub
    ''' <summary>
    ''' Ignores x and y and uses L, Thick and K from the constructor. Pairs 0-1 and 2-3 get
    ''' -K·L/(2·Thick), pairs 0-2 and 1-3 get -K·Thick/(2·L), and pairs 0-3 and 1-2 stay zero. Each
    ''' row sums to zero, so a uniform head gives no flow: K=1, L=2 and Thick=0.5 give a diagonal of
    ''' 2.125 against -2 and -0.125.
    ''' </summary>
    Public Overrides Sub calculateShapeFunction(ByRef x() As Double, ByRef y() As Double)
        For i = 0 To 3
            Cflow(i, i) = K * L / (2 * Thick) + K * Thick / (2 * L)
        Next
        Cflow(0, 1) = -K * L / (2 * Thick)
        Cflow(1, 0) = -K * L / (2 * Thick)
        Cflow(0, 2) = -K * Thick / (2 * L)
        Cflow(2, 0) = -K * Thick / (2 * L)
        Cflow(3, 1) = -K * Thick / (2 * L)
        Cflow(1, 3) = -K * Thick / (2 * L)
        Cflow(2, 3) = -K * L / (2 * Thick)
        Cflow(3, 2) = -K * L / (2 * Thick)


    End Sub
    Public Overrides Function getCflow(i As Integer, j As Integer)
        Return Cflow(i, j)
    End Function
    ''' <summary>
    ''' Only the two-node form returns a nonzero flow. Node 0 gets H1·K·Thick/(2·L) and node 1 gets
    ''' the same with H2; for example, H1=10, K=1, Thick=0.5 and L=2 give 1.25. Any other index or
    ''' node count returns 0.
    ''' </summary>
    Public Overrides Function getQflow(i As Integer)

        If numNodes = 2 Then
            If i = 0 Then
                Return H1 * K * Thick / (2 * L)


            ElseIf i = 1 Then
                Return H2 * K * Thick / (2 * L)

            End If
            Return 0


        End If
        Return 0

    End Function


End Class
