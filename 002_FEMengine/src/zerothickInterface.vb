' Implements a six-node, zero-thickness interface element for 2D plane strain. The nodes form
' three pairs (i-j, k-l, m-n), each sitting at one integration point and owning local DOFs 0-3,
' 4-7 and 8-11. The constructor builds a block-diagonal rotation T from the direction of node i to
' node m, and each point gets its own law object. Each stiffness or force routine rotates the
' global displacement increment into local axes and takes the relative displacement of each pair.
' It then asks that point's law for a 2x2 tangent and a traction, weights them by Simpson's rule
' (L/6, 4L/6, L/6), and rotates the 12x12 result back with T. The update, stage and output
' routines forward to the three laws in GP1, GP2, GP3 order.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double

Public Class zerothickInterface
    Inherits Element
    ''' <summary>
    ''' Each point gets its own object from material.copyMe. GP1 serves nodes i-j, GP2 serves k-l
    ''' and GP3 serves m-n.
    ''' </summary>
    Public lawGP1 As InterfaceFrictionLawOpt
    Public lawGP2 As InterfaceFrictionLawOpt
    Public lawGP3 As InterfaceFrictionLawOpt
    ''' <summary>
    ''' Distance from node i to node m. It sets both the direction cosines and the length over which
    ''' the Simpson weights are spread, e.g. i at (0,0) and m at (3,4) give L = 5.
    ''' </summary>
    Public L As Double

    'shape function matrices
    Dim Ngp1 As DenseMatrix = DenseMatrix.Create(2, 12, 0)
    Dim Ngp2 As DenseMatrix = DenseMatrix.Create(2, 12, 0)
    Dim Ngp3 As DenseMatrix = DenseMatrix.Create(2, 12, 0)

    ''' <summary>
    ''' Global-to-local rotation holding six identical 2x2 blocks [c s; -s c], one per node. Local
    ''' component 0 lies along the i-to-m direction and component 1 is perpendicular to it.
    ''' </summary>
    Dim T As DenseMatrix = DenseMatrix.Create(12, 12, 0)

    Public Sub New(ByVal nodei As node2d, ByVal nodej As node2d, ByVal nodek As node2d, ByVal nodel As node2d, ByVal nodem As node2d, ByVal noden As node2d, ByRef material As InterfaceFrictionLawOpt)
        hasShapeFunctions = True
        ReDim nodesId(5)
        NumDofs = 2
        NumNodes = 6
        elementType = 8
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        nodesId(2) = nodek.nodeId
        nodesId(3) = nodel.nodeId
        nodesId(4) = nodem.nodeId
        nodesId(5) = noden.nodeId

        ' Only the end nodes i and m set length and direction. If they coincide, L is 0 and the
        ' divisions below give NaN cosines.
        L = Math.Sqrt((nodei.x - nodem.x) ^ 2 + (nodei.y - nodem.y) ^ 2)
        Dim c As Double = (nodem.x - nodei.x) / L
        Dim s As Double = (nodem.y - nodei.y) / L
        ' Example: i at (0,0) and m at (3,4) give c = 0.6 and s = 0.8, so a global displacement
        ' (1, 0) becomes local (0.6, -0.8).
        T(0, 0) = c
        T(0, 1) = s
        T(1, 1) = c
        T(1, 0) = -s
        T(2, 2) = c
        T(2, 3) = s
        T(3, 3) = c
        T(3, 2) = -s
        T(4, 4) = c
        T(4, 5) = s
        T(5, 5) = c
        T(5, 4) = -s
        T(6, 6) = c
        T(6, 7) = s
        T(7, 7) = c
        T(7, 6) = -s
        T(8, 8) = c
        T(8, 9) = s
        T(9, 9) = c
        T(9, 8) = -s
        T(10, 10) = c
        T(10, 11) = s
        T(11, 11) = c
        T(11, 10) = -s


        ' copyMe is called once per point, so the three points hold separate objects rather than
        ' the reference passed in as material.
        lawGP1 = material.copyMe
        lawGP2 = material.copyMe
        lawGP3 = material.copyMe
    End Sub

    ''' <summary>
    ''' Builds the tangent stiffness and internal force from the current laws. Klocal is written
    ''' only in its three 4x4 diagonal blocks, so entries outside them keep whatever the caller
    ''' passed in. Both Klocal and Fin are then replaced by newly rotated matrices, which reach the
    ''' caller through the ByRef parameters.
    ''' </summary>
    Overrides Sub calculateStiffnessForce(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)

        ' du is a 12x1 global increment in node order i, j, k, l, m, n. T turns it into local
        ' components before the jumps are taken.
        Dim duLocal As DenseMatrix = T * du
        Dim jumpGP1(1) As Double
        Dim jumpGP2(1) As Double
        Dim jumpGP3(1) As Double
        ' Each jump is the first node of the pair minus the second, per local component: index 0
        ' along the interface and index 1 across it. Example: local u_i = (0.6, -0.8) and u_j =
        ' (0, 0) give jumpGP1 = (0.6, -0.8).
        jumpGP1(0) = duLocal(0, 0) - duLocal(2, 0)
        jumpGP1(1) = duLocal(1, 0) - duLocal(3, 0)

        jumpGP2(0) = duLocal(4, 0) - duLocal(6, 0)
        jumpGP2(1) = duLocal(5, 0) - duLocal(7, 0)

        jumpGP3(0) = duLocal(8, 0) - duLocal(10, 0)
        jumpGP3(1) = duLocal(9, 0) - duLocal(11, 0)


        ' Dmn and fnl are shared by all three points and each law call overwrites them, so every
        ' block must be written before the next law call.
        Dim fnl(1) As Double, Dmn(1, 1) As Double

        ' symmetric penalty contact formulation
        lawGP1.CalculationDepSnPlaneStrain(jumpGP1, Dmn, fnl)

        ' Each point contributes w*[D -D; -D D] for its pair, because the jump is first-node minus
        ' second-node; here w = L/6. Example: L = 6 and Dmn(0,0) = 100 give Klocal(0,0) = 100 and
        ' Klocal(0,2) = -100.
        Klocal(0, 0) = L / 6 * Dmn(0, 0)
        Klocal(0, 1) = L / 6 * Dmn(0, 1)
        Klocal(0, 2) = L / 6 * (-Dmn(0, 0))
        Klocal(0, 3) = L / 6 * (-Dmn(0, 1))

        Klocal(1, 0) = L / 6 * Dmn(1, 0)
        Klocal(1, 1) = L / 6 * Dmn(1, 1)
        Klocal(1, 2) = L / 6 * (-Dmn(1, 0))
        Klocal(1, 3) = L / 6 * (-Dmn(1, 1))

        Klocal(2, 0) = L / 6 * (-Dmn(0, 0))
        Klocal(2, 1) = L / 6 * (-Dmn(0, 1))
        Klocal(2, 2) = L / 6 * Dmn(0, 0)
        Klocal(2, 3) = L / 6 * Dmn(0, 1)

        Klocal(3, 0) = L / 6 * (-Dmn(1, 0))
        Klocal(3, 1) = L / 6 * (-Dmn(1, 1))
        Klocal(3, 2) = L / 6 * (Dmn(1, 0))
        Klocal(3, 3) = L / 6 * Dmn(1, 1)

        ' The law's traction acts with a + sign on the pair's first node and a - sign on the
        ' second, with the same weight as the stiffness.
        Fin(0, 0) = L / 6 * fnl(0)
        Fin(1, 0) = L / 6 * fnl(1)
        Fin(2, 0) = L / 6 * (-fnl(0))
        Fin(3, 0) = L / 6 * (-fnl(1))

        lawGP2.CalculationDepSnPlaneStrain(jumpGP2, Dmn, fnl)

        ' The middle point takes the Simpson weight 4L/6. Together with the two L/6 end weights
        ' the total is L, so a constant traction t integrates to t*L.
        Klocal(4, 4) = 4 * L / 6 * Dmn(0, 0)
        Klocal(4, 5) = 4 * L / 6 * Dmn(0, 1)
        Klocal(4, 6) = 4 * L / 6 * (-Dmn(0, 0))
        Klocal(4, 7) = 4 * L / 6 * (-Dmn(0, 1))

        Klocal(5, 4) = 4 * L / 6 * Dmn(1, 0)
        Klocal(5, 5) = 4 * L / 6 * Dmn(1, 1)
        Klocal(5, 6) = 4 * L / 6 * (-Dmn(1, 0))
        Klocal(5, 7) = 4 * L / 6 * (-Dmn(1, 1))

        Klocal(6, 4) = 4 * L / 6 * (-Dmn(0, 0))
        Klocal(6, 5) = 4 * L / 6 * (-Dmn(0, 1))
        Klocal(6, 6) = 4 * L / 6 * Dmn(0, 0)
        Klocal(6, 7) = 4 * L / 6 * Dmn(0, 1)

        Klocal(7, 4) = 4 * L / 6 * (-Dmn(1, 0))
        Klocal(7, 5) = 4 * L / 6 * (-Dmn(1, 1))
        Klocal(7, 6) = 4 * L / 6 * (Dmn(1, 0))
        Klocal(7, 7) = 4 * L / 6 * Dmn(1, 1)

        Fin(4, 0) = 4 * L / 6 * fnl(0)
        Fin(5, 0) = 4 * L / 6 * fnl(1)
        Fin(6, 0) = 4 * L / 6 * (-fnl(0))
        Fin(7, 0) = 4 * L / 6 * (-fnl(1))

        lawGP3.CalculationDepSnPlaneStrain(jumpGP3, Dmn, fnl)


        Klocal(8, 8) = L / 6 * Dmn(0, 0)
        Klocal(8, 9) = L / 6 * Dmn(0, 1)
        Klocal(8, 10) = L / 6 * (-Dmn(0, 0))
        Klocal(8, 11) = L / 6 * (-Dmn(0, 1))

        Klocal(9, 8) = L / 6 * Dmn(1, 0)
        Klocal(9, 9) = L / 6 * Dmn(1, 1)
        Klocal(9, 10) = L / 6 * (-Dmn(1, 0))
        Klocal(9, 11) = L / 6 * (-Dmn(1, 1))

        Klocal(10, 8) = L / 6 * (-Dmn(0, 0))
        Klocal(10, 9) = L / 6 * (-Dmn(0, 1))
        Klocal(10, 10) = L / 6 * Dmn(0, 0)
        Klocal(10, 11) = L / 6 * Dmn(0, 1)

        Klocal(11, 8) = L / 6 * (-Dmn(1, 0))
        Klocal(11, 9) = L / 6 * (-Dmn(1, 1))
        Klocal(11, 10) = L / 6 * (Dmn(1, 0))
        Klocal(11, 11) = L / 6 * Dmn(1, 1)

        Fin(8, 0) = L / 6 * fnl(0)
        Fin(9, 0) = L / 6 * fnl(1)
        Fin(10, 0) = L / 6 * (-fnl(0))
        Fin(11, 0) = L / 6 * (-fnl(1))

        ' Rotates back to global components with Fin = T^T Fin and K = T^T K T. This keeps K
        ' symmetric whenever every Dmn is symmetric.
        Fin = T.Transpose * Fin
        Klocal = T.Transpose * Klocal * T


    End Sub

    'this is a full integration element, thus the only diference is the Dmn
    Overrides Sub calculateStiffnessForceElastic(ByRef du As DenseMatrix, ByRef Klocal As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim duLocal As DenseMatrix = T * du
        Dim jumpGP1(1) As Double
        Dim jumpGP2(1) As Double
        Dim jumpGP3(1) As Double
        jumpGP1(0) = duLocal(0, 0) - duLocal(2, 0)
        jumpGP1(1) = duLocal(1, 0) - duLocal(3, 0)

        jumpGP2(0) = duLocal(4, 0) - duLocal(6, 0)
        jumpGP2(1) = duLocal(5, 0) - duLocal(7, 0)

        jumpGP3(0) = duLocal(8, 0) - duLocal(10, 0)
        jumpGP3(1) = duLocal(9, 0) - duLocal(11, 0)


        Dim fnl(1) As Double, Dmn(1, 1) As Double

        ' symmetric penalty contact formulation
        lawGP1.CalculationDepSnPlaneStrain(jumpGP1, Dmn, fnl)
        ' The first call still yields the traction fnl from the jump, and this call then replaces
        ' Dmn with the elastic tangent. As a result the force follows the law while the stiffness
        ' blocks use the elastic matrix.
        lawGP1.CalculationDepSnPlaneStrainElastic(Dmn)

        Klocal(0, 0) = L / 6 * Dmn(0, 0)
        Klocal(0, 1) = L / 6 * Dmn(0, 1)
        Klocal(0, 2) = L / 6 * (-Dmn(0, 0))
        Klocal(0, 3) = L / 6 * (-Dmn(0, 1))

        Klocal(1, 0) = L / 6 * Dmn(1, 0)
        Klocal(1, 1) = L / 6 * Dmn(1, 1)
        Klocal(1, 2) = L / 6 * (-Dmn(1, 0))
        Klocal(1, 3) = L / 6 * (-Dmn(1, 1))

        Klocal(2, 0) = L / 6 * (-Dmn(0, 0))
        Klocal(2, 1) = L / 6 * (-Dmn(0, 1))
        Klocal(2, 2) = L / 6 * Dmn(0, 0)
        Klocal(2, 3) = L / 6 * Dmn(0, 1)

        Klocal(3, 0) = L / 6 * (-Dmn(1, 0))
        Klocal(3, 1) = L / 6 * (-Dmn(1, 1))
        Klocal(3, 2) = L / 6 * (Dmn(1, 0))
        Klocal(3, 3) = L / 6 * Dmn(1, 1)

        Fin(0, 0) = L / 6 * fnl(0)
        Fin(1, 0) = L / 6 * fnl(1)
        Fin(2, 0) = L / 6 * (-fnl(0))
        Fin(3, 0) = L / 6 * (-fnl(1))

        lawGP2.CalculationDepSnPlaneStrain(jumpGP2, Dmn, fnl)
        lawGP2.CalculationDepSnPlaneStrainElastic(Dmn)

        Klocal(4, 4) = 4 * L / 6 * Dmn(0, 0)
        Klocal(4, 5) = 4 * L / 6 * Dmn(0, 1)
        Klocal(4, 6) = 4 * L / 6 * (-Dmn(0, 0))
        Klocal(4, 7) = 4 * L / 6 * (-Dmn(0, 1))

        Klocal(5, 4) = 4 * L / 6 * Dmn(1, 0)
        Klocal(5, 5) = 4 * L / 6 * Dmn(1, 1)
        Klocal(5, 6) = 4 * L / 6 * (-Dmn(1, 0))
        Klocal(5, 7) = 4 * L / 6 * (-Dmn(1, 1))

        Klocal(6, 4) = 4 * L / 6 * (-Dmn(0, 0))
        Klocal(6, 5) = 4 * L / 6 * (-Dmn(0, 1))
        Klocal(6, 6) = 4 * L / 6 * Dmn(0, 0)
        Klocal(6, 7) = 4 * L / 6 * Dmn(0, 1)

        Klocal(7, 4) = 4 * L / 6 * (-Dmn(1, 0))
        Klocal(7, 5) = 4 * L / 6 * (-Dmn(1, 1))
        Klocal(7, 6) = 4 * L / 6 * (Dmn(1, 0))
        Klocal(7, 7) = 4 * L / 6 * Dmn(1, 1)

        Fin(4, 0) = 4 * L / 6 * fnl(0)
        Fin(5, 0) = 4 * L / 6 * fnl(1)
        Fin(6, 0) = 4 * L / 6 * (-fnl(0))
        Fin(7, 0) = 4 * L / 6 * (-fnl(1))

        lawGP3.CalculationDepSnPlaneStrain(jumpGP3, Dmn, fnl)
        lawGP3.CalculationDepSnPlaneStrainElastic(Dmn)

        Klocal(8, 8) = L / 6 * Dmn(0, 0)
        Klocal(8, 9) = L / 6 * Dmn(0, 1)
        Klocal(8, 10) = L / 6 * (-Dmn(0, 0))
        Klocal(8, 11) = L / 6 * (-Dmn(0, 1))

        Klocal(9, 8) = L / 6 * Dmn(1, 0)
        Klocal(9, 9) = L / 6 * Dmn(1, 1)
        Klocal(9, 10) = L / 6 * (-Dmn(1, 0))
        Klocal(9, 11) = L / 6 * (-Dmn(1, 1))

        Klocal(10, 8) = L / 6 * (-Dmn(0, 0))
        Klocal(10, 9) = L / 6 * (-Dmn(0, 1))
        Klocal(10, 10) = L / 6 * Dmn(0, 0)
        Klocal(10, 11) = L / 6 * Dmn(0, 1)

        Klocal(11, 8) = L / 6 * (-Dmn(1, 0))
        Klocal(11, 9) = L / 6 * (-Dmn(1, 1))
        Klocal(11, 10) = L / 6 * (Dmn(1, 0))
        Klocal(11, 11) = L / 6 * Dmn(1, 1)

        Fin(8, 0) = L / 6 * fnl(0)
        Fin(9, 0) = L / 6 * fnl(1)
        Fin(10, 0) = L / 6 * (-fnl(0))
        Fin(11, 0) = L / 6 * (-fnl(1))

        Fin = T.Transpose * Fin
        Klocal = T.Transpose * Klocal * T


    End Sub


    ''' <summary>
    ''' Needs no displacement: it uses only each point's elastic Dmn, with the same weights, block
    ''' layout and final rotation as the other routines, and leaves any force untouched.
    ''' </summary>
    Overrides Sub calculateStiffnessElastic(ByRef Klocal As DenseMatrix)

        Dim Dmn(1, 1) As Double

        ' symmetric penalty contact formulation
        lawGP1.CalculationDepSnPlaneStrainElastic(Dmn)

        Klocal(0, 0) = L / 6 * Dmn(0, 0)
        Klocal(0, 1) = L / 6 * Dmn(0, 1)
        Klocal(0, 2) = L / 6 * (-Dmn(0, 0))
        Klocal(0, 3) = L / 6 * (-Dmn(0, 1))

        Klocal(1, 0) = L / 6 * Dmn(1, 0)
        Klocal(1, 1) = L / 6 * Dmn(1, 1)
        Klocal(1, 2) = L / 6 * (-Dmn(1, 0))
        Klocal(1, 3) = L / 6 * (-Dmn(1, 1))

        Klocal(2, 0) = L / 6 * (-Dmn(0, 0))
        Klocal(2, 1) = L / 6 * (-Dmn(0, 1))
        Klocal(2, 2) = L / 6 * Dmn(0, 0)
        Klocal(2, 3) = L / 6 * Dmn(0, 1)

        Klocal(3, 0) = L / 6 * (-Dmn(1, 0))
        Klocal(3, 1) = L / 6 * (-Dmn(1, 1))
        Klocal(3, 2) = L / 6 * (Dmn(1, 0))
        Klocal(3, 3) = L / 6 * Dmn(1, 1)

        lawGP2.CalculationDepSnPlaneStrainElastic(Dmn)

        Klocal(4, 4) = 4 * L / 6 * Dmn(0, 0)
        Klocal(4, 5) = 4 * L / 6 * Dmn(0, 1)
        Klocal(4, 6) = 4 * L / 6 * (-Dmn(0, 0))
        Klocal(4, 7) = 4 * L / 6 * (-Dmn(0, 1))

        Klocal(5, 4) = 4 * L / 6 * Dmn(1, 0)
        Klocal(5, 5) = 4 * L / 6 * Dmn(1, 1)
        Klocal(5, 6) = 4 * L / 6 * (-Dmn(1, 0))
        Klocal(5, 7) = 4 * L / 6 * (-Dmn(1, 1))

        Klocal(6, 4) = 4 * L / 6 * (-Dmn(0, 0))
        Klocal(6, 5) = 4 * L / 6 * (-Dmn(0, 1))
        Klocal(6, 6) = 4 * L / 6 * Dmn(0, 0)
        Klocal(6, 7) = 4 * L / 6 * Dmn(0, 1)

        Klocal(7, 4) = 4 * L / 6 * (-Dmn(1, 0))
        Klocal(7, 5) = 4 * L / 6 * (-Dmn(1, 1))
        Klocal(7, 6) = 4 * L / 6 * (Dmn(1, 0))
        Klocal(7, 7) = 4 * L / 6 * Dmn(1, 1)


        lawGP3.CalculationDepSnPlaneStrainElastic(Dmn)

        Klocal(8, 8) = L / 6 * Dmn(0, 0)
        Klocal(8, 9) = L / 6 * Dmn(0, 1)
        Klocal(8, 10) = L / 6 * (-Dmn(0, 0))
        Klocal(8, 11) = L / 6 * (-Dmn(0, 1))

        Klocal(9, 8) = L / 6 * Dmn(1, 0)
        Klocal(9, 9) = L / 6 * Dmn(1, 1)
        Klocal(9, 10) = L / 6 * (-Dmn(1, 0))
        Klocal(9, 11) = L / 6 * (-Dmn(1, 1))

        Klocal(10, 8) = L / 6 * (-Dmn(0, 0))
        Klocal(10, 9) = L / 6 * (-Dmn(0, 1))
        Klocal(10, 10) = L / 6 * Dmn(0, 0)
        Klocal(10, 11) = L / 6 * Dmn(0, 1)

        Klocal(11, 8) = L / 6 * (-Dmn(1, 0))
        Klocal(11, 9) = L / 6 * (-Dmn(1, 1))
        Klocal(11, 10) = L / 6 * (Dmn(1, 0))
        Klocal(11, 11) = L / 6 * Dmn(1, 1)


        Klocal = T.Transpose * Klocal * T


    End Sub

    ''' <summary>
    ''' Computes only the internal force. Each law call also fills Dmn, but it is not read here.
    ''' </summary>
    Overrides Sub calculateForce(ByRef du As DenseMatrix, ByRef Fin As DenseMatrix)
        Dim duLocal As DenseMatrix = T * du
        Dim jumpGP1(1) As Double
        Dim jumpGP2(1) As Double
        Dim jumpGP3(1) As Double
        jumpGP1(0) = duLocal(0, 0) - duLocal(2, 0)
        jumpGP1(1) = duLocal(1, 0) - duLocal(3, 0)

        jumpGP2(0) = duLocal(4, 0) - duLocal(6, 0)
        jumpGP2(1) = duLocal(5, 0) - duLocal(7, 0)

        jumpGP3(0) = duLocal(8, 0) - duLocal(10, 0)
        jumpGP3(1) = duLocal(9, 0) - duLocal(11, 0)


        Dim fnl(1) As Double, Dmn(1, 1) As Double

        ' symmetric penalty contact formulation
        lawGP1.CalculationDepSnPlaneStrain(jumpGP1, Dmn, fnl)

        Fin(0, 0) = L / 6 * fnl(0)
        Fin(1, 0) = L / 6 * fnl(1)
        Fin(2, 0) = L / 6 * (-fnl(0))
        Fin(3, 0) = L / 6 * (-fnl(1))

        lawGP2.CalculationDepSnPlaneStrain(jumpGP2, Dmn, fnl)

        Fin(4, 0) = 4 * L / 6 * fnl(0)
        Fin(5, 0) = 4 * L / 6 * fnl(1)
        Fin(6, 0) = 4 * L / 6 * (-fnl(0))
        Fin(7, 0) = 4 * L / 6 * (-fnl(1))

        lawGP3.CalculationDepSnPlaneStrain(jumpGP3, Dmn, fnl)

        Fin(8, 0) = L / 6 * fnl(0)
        Fin(9, 0) = L / 6 * fnl(1)
        Fin(10, 0) = L / 6 * (-fnl(0))
        Fin(11, 0) = L / 6 * (-fnl(1))

        Fin = T.Transpose * Fin

    End Sub


    ''' <summary>
    ''' Forwards to each point's law in GP1, GP2, GP3 order.
    ''' </summary>
    Overrides Sub update()

        lawGP1.update()
        lawGP2.update()
        lawGP3.update()
    End Sub

    Overrides Sub updateParseStage()
        lawGP1.updateParseStage()
        lawGP2.updateParseStage()
        lawGP3.updateParseStage()
    End Sub

    ''' <summary>
    ''' Writes one line: the 1-based number i + 1, then the three laws' state strings in point
    ''' order, each preceded by a space.
    ''' </summary>
    Overrides Sub getStressStrainState(ByVal outputfile, ByVal i)
        Dim res As String = ""
        res = res & " " & lawGP1.getstressStrainState
        res = res & " " & lawGP2.getstressStrainState
        res = res & " " & lawGP3.getstressStrainState

        outputfile.WriteLine((i + 1) & " " & res)
    End Sub
    Overrides Sub overwriteStressStrainState(ByRef sr As IO.StreamReader)
        ' Splits on spaces and tabs, dropping empty tokens; a line with fewer than two tokens
        ' makes la(1) throw. Each law then receives the whole token array plus its point index 0,
        ' 1 or 2.
        Dim la As String() = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        ' A second token of "No" skips the restore and leaves all three laws unchanged.
        If la(1) <> "No" Then
            lawGP1.overwritestressStrainState(la, 0)
            lawGP2.overwritestressStrainState(la, 1)
            lawGP3.overwritestressStrainState(la, 2)

        End If
    End Sub
    ''' <summary>
    ''' The x and y arguments are not read. The values are linear shape functions at the Gauss
    ''' points xi = -1/sqrt(3) and +1/sqrt(3): Nxi ≈ 0.7887 and Naxi ≈ 0.2113, which sum to 1.
    ''' </summary>
    Overrides Sub calculateShapeFunction(ByRef x() As Double, ByRef y() As Double)

        Dim Nxi As Double = (0.5 + 1.0 / (2 * Math.Sqrt(3)))
        Dim Naxi As Double = (0.5 - 1.0 / (2 * Math.Sqrt(3)))

        ' Row 1 takes the even columns 0, 2, 4, 6 and row 0 the odd columns 1, 3, 5, 7. Columns
        ' 0-3 carry negative signs and 4-7 positive ones, so each row forms a weighted difference,
        ' and columns 8-11 stay zero.
        Ngp1(1, 0) = -Nxi
        Ngp1(0, 1) = -Nxi
        Ngp1(1, 2) = -Naxi
        Ngp1(0, 3) = -Naxi
        Ngp1(1, 4) = Naxi
        Ngp1(0, 5) = Naxi
        Ngp1(1, 6) = Nxi
        Ngp1(0, 7) = Nxi

        ' Swapping the two values gives the second Gauss point, so Ngp2 mirrors Ngp1 entry for
        ' entry.
        Nxi = (0.5 - 1.0 / (2 * Math.Sqrt(3)))
        Naxi = (0.5 + 1.0 / (2 * Math.Sqrt(3)))

        Ngp2(1, 0) = -Nxi
        Ngp2(0, 1) = -Nxi
        Ngp2(1, 2) = -Naxi
        Ngp2(0, 3) = -Naxi
        Ngp2(1, 4) = Naxi
        Ngp2(0, 5) = Naxi
        Ngp2(1, 6) = Nxi
        Ngp2(0, 7) = Nxi

    End Sub

    ''' <summary>
    ''' Writes i + 1, then stress component 0 at GP1, GP2, GP3, then component 1 at the three
    ''' points, followed by total strain in the same grouping. A switched-off element writes only
    ''' its number and "deactivate".
    ''' </summary>
    Overrides Sub getStress(ByVal outputfile, ByVal i)
        If Me.isElementOn Then
            Dim stressGP1 = lawGP1.getstress
            Dim stressGP2 = lawGP2.getstress
            Dim stressGP3 = lawGP3.getstress

            Dim straintotGP1 = lawGP1.getetot
            Dim straintotGP2 = lawGP2.getetot
            Dim straintotGP3 = lawGP3.getetot

            Dim result As String = (i + 1) & " " & stressGP1(0) & " " & stressGP2(0) & " " & stressGP3(0) & " " & stressGP1(1) & " " & stressGP2(1) & " " & stressGP3(1)
            Dim result2 As String = " " & straintotGP1(0) & " " & straintotGP2(0) & " " & straintotGP3(0) & " " & straintotGP1(1) & " " & straintotGP2(1) & " " & straintotGP3(1)
            outputfile.WriteLine(result + result2)
        Else
            outputfile.WriteLine((i + 1) & " deactivate")
        End If
    End Sub

    ''' <summary>
    ''' Returns the value from the GP1 law only; GP2 and GP3 are not consulted.
    ''' </summary>
    Function getStressTemp()
        Return lawGP1.getStressTemp
    End Function
End Class
