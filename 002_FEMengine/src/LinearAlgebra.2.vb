' Adds the lower triangle of the element stiffness product Bᵀ·D·B for a ten-node tetrahedron into
' a caller-supplied MathNet DenseMatrix of at least 30 rows and columns, using one set of x, y and
' z shape-function derivatives per node. Degrees of freedom are numbered 3k+d, where k is the node
' and d = 0, 1, 2 is the x, y or z direction. Strains follow the x, y, z, xy, yz, zx Voigt order.
' Every entry uses +=, so repeated calls sum into the same matrix, and the caller must zero it
' first. Entries above the diagonal are never written. No volume or integration weight is applied,
' so any such factor has to be carried by the inputs or applied by the caller. Only the diagonal
' of D and its (1,0), (2,0), (2,1) and (1,2) entries are read, and D must be at least 6x6.
Imports MathNet.Numerics.LinearAlgebra.Double

Partial Module LinearAlgebra

    '--------------------------------------------------
    'NB *quad* prefix standas for stresses in Voigt notation are ordered as x,y,z,q(xy),q(yz),q(zx) (Quadruplets)
    'For the tetrahedral elements with quadratic approximation
    Public Sub KDKquadTetrahedral2(ByRef klocal As DenseMatrix, ByRef D(,) As Double, ByRef Nx() As Double, ByRef Ny() As Double, ByRef Nz() As Double) '[klocal] matrix of the appropriate size must be initialized before calling this sub

        ' Each derivative gets its own local, so the update lines below read plain variables
        ' rather than array elements. The letters mean nothing beyond their position in the three
        ' groups.
        Dim a, b, c, e, h, i, j, l, m, n, o, p, q, r, s, t As Double
        Dim u As Double
        Dim v As Double
        Dim w As Double
        Dim x As Double
        Dim y, z, ai, ao As Double
        Dim ar As Double
        ' [as] needs brackets because As is a Visual Basic keyword.
        Dim [as], bc As Double
        ' Brackets are allowed around any identifier, so [bo] is the same name as bo. Only [as]
        ' strictly needs them.
        Dim [bo], bs, bx As Double

        ' a to n hold Nx(0..9), o to x hold Ny(0..9), and y to bx hold Nz(0..9), skipping letters
        ' as declared. Every formula below is written in these names, so node k's three
        ' derivatives must keep the same index k in all three arrays.
        a = Nx(0)
        b = Nx(1)
        c = Nx(2)
        e = Nx(3)
        h = Nx(4)
        i = Nx(5)
        j = Nx(6)
        l = Nx(7)
        m = Nx(8)
        ' Indices 0 to 9 are read from each array, so Nx, Ny and Nz each need at least ten
        ' elements. A shorter array raises IndexOutOfRangeException in these loads, before any
        ' entry of klocal has been changed.
        n = Nx(9)

        o = Ny(0)
        p = Ny(1)
        q = Ny(2)
        r = Ny(3)
        s = Ny(4)
        t = Ny(5)
        u = Ny(6)
        v = Ny(7)
        w = Ny(8)
        x = Ny(9)

        y = Nz(0)
        z = Nz(1)
        ai = Nz(2)
        ao = Nz(3)
        ar = Nz(4)
        [as] = Nz(5)
        bc = Nz(6)
        [bo] = Nz(7)
        bs = Nz(8)
        ' All reads from the derivative arrays finish here. From this point on, only klocal is
        ' modified.
        bx = Nz(9)

        'so the local stiffness matrix looks like (Mathematica)

        klocal(0, 0) += D(0, 0) * a ^ 2 + D(3, 3) * o ^ 2 + D(5, 5) * y ^ 2
        ' Inside one node's 3x3 block the off-diagonal entries collapse to a single product times
        ' a sum. For the x-y entry of node 0 this is (D(1,0) + D(3,3))·Nx(0)·Ny(0).
        klocal(1, 0) += D(1, 0) * a * o + D(3, 3) * a * o
        ' A diagonal term pairs the normal stiffness with the two shear stiffnesses whose strains
        ' this displacement enters. For uy these are D(3,3) with Nx and D(4,4) with Nz. Example:
        ' D(1,1)=10, D(3,3)=D(4,4)=4, Nx(0)=1, Ny(0)=2, Nz(0)=0 gives 4·1 + 10·4 + 0 = 44.
        klocal(1, 1) += D(3, 3) * a ^ 2 + D(1, 1) * o ^ 2 + D(4, 4) * y ^ 2
        ' The x-z coupling uses D(5,5), the zx shear, not D(4,4). Mixing the two shear entries
        ' would only show up for a material whose shear moduli differ.
        klocal(2, 0) += D(2, 0) * a * y + D(5, 5) * a * y
        ' The y-z coupling uses D(4,4), the yz shear.
        klocal(2, 1) += D(2, 1) * o * y + D(4, 4) * o * y
        ' The z diagonal is D(5,5)·Nx² + D(4,4)·Ny² + D(2,2)·Nz².
        klocal(2, 2) += D(5, 5) * a ^ 2 + D(4, 4) * o ^ 2 + D(2, 2) * y ^ 2
        ' From here each row also couples to earlier nodes. Entry (3k, 3j) is D(0,0)·Nx(k)·Nx(j) +
        ' D(3,3)·Ny(k)·Ny(j) + D(5,5)·Nz(k)·Nz(j), and row 3 is node 1 against node 0.
        klocal(3, 0) += D(0, 0) * a * b + D(3, 3) * o * p + D(5, 5) * y * z
        ' Cross-node x-y terms are not symmetric in the two nodes. D(1,0) multiplies Nx of the row
        ' node (node 1) with Ny of the column node (node 0), and D(3,3) multiplies the other pair.
        ' Example with D(1,0)=6, D(3,3)=4, Nx(1)=1, Ny(0)=2, Nx(0)=3, Ny(1)=0.5: 6·1·2 + 4·3·0.5 =
        ' 18.
        klocal(3, 1) += D(1, 0) * b * o + D(3, 3) * a * p
        ' Node 1 in x against node 0 in z gives D(2,0)·Nx(1)·Nz(0) + D(5,5)·Nx(0)·Nz(1). Example:
        ' D(2,0)=5, D(5,5)=3, Nx(1)=2, Nz(0)=1, Nx(0)=1, Nz(1)=4 gives 10 + 12 = 22.
        klocal(3, 2) += D(2, 0) * b * y + D(5, 5) * a * z
        ' D(3,3) multiplies Ny² at full weight, and Ny is not halved. The shear strains are
        ' therefore engineering strains, γxy = ∂ux/∂y + ∂uy/∂x with no factor ½, and D must give
        ' shear stiffness for that definition.
        klocal(3, 3) += D(0, 0) * b ^ 2 + D(3, 3) * p ^ 2 + D(5, 5) * z ^ 2
        ' Here the row is the y direction, so D(1,0) takes Nx of the column node and Ny of the row
        ' node. This is the mirror of the pattern in row 3, and swapping them would give the
        ' transposed block.
        klocal(4, 0) += D(1, 0) * a * p + D(3, 3) * b * o
        ' Node 1 in y against node 0 in y pairs D(3,3) with the Nx product, D(1,1) with the Ny
        ' product and D(4,4) with the Nz product. Example: D(3,3)=4, D(1,1)=10, Nx(0)=1, Nx(1)=2,
        ' Ny(0)=1, Ny(1)=3, Nz zero gives 8 + 30 = 38.
        klocal(4, 1) += D(3, 3) * a * b + D(1, 1) * o * p + D(4, 4) * y * z
        ' A y row with a z column reads D(1,2), while a z row with a y column, as in klocal(5, 1),
        ' reads D(2,1). A D whose (1,2) and (2,1) differ therefore feeds the two groups different
        ' values. Example: D(1,2)=5, D(4,4)=4, Ny(1)=2, Nz(0)=1, Ny(0)=3, Nz(1)=0.5 gives 10 + 6 =
        ' 16.
        klocal(4, 2) += D(1, 2) * p * y + D(4, 4) * o * z
        ' The x-y coupling at one node repeats the node 0 form: (D(1,0) + D(3,3))·Nx(1)·Ny(1).
        klocal(4, 3) += D(1, 0) * b * p + D(3, 3) * b * p
        ' Every diagonal entry is a sum of diagonal D values times squared derivatives. It is
        ' never negative when D(0,0) to D(5,5) are non-negative, and it is zero only when each of
        ' its three terms is zero.
        klocal(4, 4) += D(3, 3) * b ^ 2 + D(1, 1) * p ^ 2 + D(4, 4) * z ^ 2
        ' Node 1 in z against node 0 in x. D(2,0) takes Nz of the row node and Nx of the column
        ' node, and D(5,5) takes the other pair. Example: D(2,0)=2, D(5,5)=1, Nz(1)=3, Nx(0)=1,
        ' Nx(1)=2, Nz(0)=−1 gives 6 − 2 = 4.
        klocal(5, 0) += D(2, 0) * a * z + D(5, 5) * b * y
        klocal(5, 1) += D(2, 1) * o * z + D(4, 4) * p * y
        klocal(5, 2) += D(5, 5) * a * b + D(4, 4) * o * p + D(2, 2) * y * z
        ' In the same node, z against x shares Nx(1)·Nz(1) in both terms. With D(2,0)=5, D(5,5)=3,
        ' Nx(1)=2, Nz(1)=−1 this adds 8·2·(−1) = −16, so off-diagonal entries can be negative.
        klocal(5, 3) += D(2, 0) * b * z + D(5, 5) * b * z
        ' The matching z-y entry inside node 1 is (D(2,1) + D(4,4))·Ny(1)·Nz(1).
        klocal(5, 4) += D(2, 1) * p * z + D(4, 4) * p * z
        ' Node 1 z diagonal. Example: D(5,5)=3, D(4,4)=4, D(2,2)=10, Nx(1)=1, Ny(1)=0, Nz(1)=2
        ' gives 3 + 0 + 40 = 43.
        klocal(5, 5) += D(5, 5) * b ^ 2 + D(4, 4) * p ^ 2 + D(2, 2) * z ^ 2
        ' Each node adds three rows, and row 3k+d has 3k+d+1 entries ending on the diagonal. Row 6
        ' starts node 2, whose derivatives are c, q and ai.
        klocal(6, 0) += D(0, 0) * a * c + D(3, 3) * o * q + D(5, 5) * y * ai
        ' Across all rows the D entry depends only on the pair of directions. The x-y pair uses
        ' D(1,0), and x-z uses D(2,0). y-z uses D(1,2) for a y row and D(2,1) for a z row. The
        ' shear terms use D(3,3) for x-y, D(4,4) for y-z and D(5,5) for z-x.
        klocal(6, 1) += D(1, 0) * c * o + D(3, 3) * a * q
        klocal(6, 2) += D(2, 0) * c * y + D(5, 5) * a * ai
        ' Same-direction entries between two nodes are symmetric in the nodes. Swapping b with c,
        ' p with q and z with ai gives the same value.
        klocal(6, 3) += D(0, 0) * b * c + D(3, 3) * p * q + D(5, 5) * z * ai
        klocal(6, 4) += D(1, 0) * c * p + D(3, 3) * b * q
        klocal(6, 5) += D(2, 0) * c * z + D(5, 5) * b * ai
        klocal(6, 6) += D(0, 0) * c ^ 2 + D(3, 3) * q ^ 2 + D(5, 5) * ai ^ 2
        klocal(7, 0) += D(1, 0) * a * q + D(3, 3) * c * o
        klocal(7, 1) += D(3, 3) * a * c + D(1, 1) * o * q + D(4, 4) * y * ai
        ' The y row of node 2 against the z column of node 0 is D(1,2)·Ny(2)·Nz(0) +
        ' D(4,4)·Ny(0)·Nz(2).
        klocal(7, 2) += D(1, 2) * q * y + D(4, 4) * o * ai
        klocal(7, 3) += D(1, 0) * b * q + D(3, 3) * c * p
        klocal(7, 4) += D(3, 3) * b * c + D(1, 1) * p * q + D(4, 4) * z * ai
        klocal(7, 5) += D(1, 2) * q * z + D(4, 4) * p * ai
        klocal(7, 6) += D(1, 0) * c * q + D(3, 3) * c * q
        klocal(7, 7) += D(3, 3) * c ^ 2 + D(1, 1) * q ^ 2 + D(4, 4) * ai ^ 2
        ' The z row of node 2 against the x column of node 0. Example: D(2,0)=2, D(5,5)=3,
        ' Nx(0)=1, Nz(2)=2, Nx(2)=4, Nz(0)=0 gives 4 + 0 = 4.
        klocal(8, 0) += D(2, 0) * a * ai + D(5, 5) * c * y
        klocal(8, 1) += D(2, 1) * o * ai + D(4, 4) * q * y
        klocal(8, 2) += D(5, 5) * a * c + D(4, 4) * o * q + D(2, 2) * y * ai
        klocal(8, 3) += D(2, 0) * b * ai + D(5, 5) * c * z
        klocal(8, 4) += D(2, 1) * p * ai + D(4, 4) * q * z
        klocal(8, 5) += D(5, 5) * b * c + D(4, 4) * p * q + D(2, 2) * z * ai
        klocal(8, 6) += D(2, 0) * c * ai + D(5, 5) * c * ai
        klocal(8, 7) += D(2, 1) * q * ai + D(4, 4) * q * ai
        klocal(8, 8) += D(5, 5) * c ^ 2 + D(4, 4) * q ^ 2 + D(2, 2) * ai ^ 2
        ' Row 9 starts node 3, whose derivatives are e, r and ao. Each new node repeats the
        ' three-row pattern against every earlier column and then its own 3x3 block.
        klocal(9, 0) += D(0, 0) * a * e + D(3, 3) * o * r + D(5, 5) * y * ao
        klocal(9, 1) += D(1, 0) * e * o + D(3, 3) * a * r
        klocal(9, 2) += D(2, 0) * e * y + D(5, 5) * a * ao
        klocal(9, 3) += D(0, 0) * b * e + D(3, 3) * p * r + D(5, 5) * z * ao
        klocal(9, 4) += D(1, 0) * e * p + D(3, 3) * b * r
        klocal(9, 5) += D(2, 0) * e * z + D(5, 5) * b * ao
        klocal(9, 6) += D(0, 0) * c * e + D(3, 3) * q * r + D(5, 5) * ai * ao
        klocal(9, 7) += D(1, 0) * e * q + D(3, 3) * c * r
        klocal(9, 8) += D(2, 0) * e * ai + D(5, 5) * c * ao
        klocal(9, 9) += D(0, 0) * e ^ 2 + D(3, 3) * r ^ 2 + D(5, 5) * ao ^ 2
        klocal(10, 0) += D(1, 0) * a * r + D(3, 3) * e * o
        ' The y-y entry between nodes 3 and 0. If a node's three derivatives are all zero, every
        ' entry in its rows and columns receives zero.
        klocal(10, 1) += D(3, 3) * a * e + D(1, 1) * o * r + D(4, 4) * y * ao
        klocal(10, 2) += D(1, 2) * r * y + D(4, 4) * o * ao
        klocal(10, 3) += D(1, 0) * b * r + D(3, 3) * e * p
        klocal(10, 4) += D(3, 3) * b * e + D(1, 1) * p * r + D(4, 4) * z * ao
        klocal(10, 5) += D(1, 2) * r * z + D(4, 4) * p * ao
        klocal(10, 6) += D(1, 0) * c * r + D(3, 3) * e * q
        ' The y-y entry between nodes 3 and 2 is D(3,3)·Nx(2)·Nx(3) + D(1,1)·Ny(2)·Ny(3) +
        ' D(4,4)·Nz(2)·Nz(3).
        klocal(10, 7) += D(3, 3) * c * e + D(1, 1) * q * r + D(4, 4) * ai * ao
        klocal(10, 8) += D(1, 2) * r * ai + D(4, 4) * q * ao
        klocal(10, 9) += D(1, 0) * e * r + D(3, 3) * e * r
        klocal(10, 10) += D(3, 3) * e ^ 2 + D(1, 1) * r ^ 2 + D(4, 4) * ao ^ 2
        klocal(11, 0) += D(2, 0) * a * ao + D(5, 5) * e * y
        klocal(11, 1) += D(2, 1) * o * ao + D(4, 4) * r * y
        klocal(11, 2) += D(5, 5) * a * e + D(4, 4) * o * r + D(2, 2) * y * ao
        klocal(11, 3) += D(2, 0) * b * ao + D(5, 5) * e * z
        klocal(11, 4) += D(2, 1) * p * ao + D(4, 4) * r * z
        klocal(11, 5) += D(5, 5) * b * e + D(4, 4) * p * r + D(2, 2) * z * ao
        klocal(11, 6) += D(2, 0) * c * ao + D(5, 5) * e * ai
        klocal(11, 7) += D(2, 1) * q * ao + D(4, 4) * r * ai
        klocal(11, 8) += D(5, 5) * c * e + D(4, 4) * q * r + D(2, 2) * ai * ao
        klocal(11, 9) += D(2, 0) * e * ao + D(5, 5) * e * ao
        klocal(11, 10) += D(2, 1) * r * ao + D(4, 4) * r * ao
        klocal(11, 11) += D(5, 5) * e ^ 2 + D(4, 4) * r ^ 2 + D(2, 2) * ao ^ 2
        ' Row 12 starts node 4, whose derivatives are h, s and ar.
        klocal(12, 0) += D(0, 0) * a * h + D(3, 3) * o * s + D(5, 5) * y * ar
        klocal(12, 1) += D(1, 0) * h * o + D(3, 3) * a * s
        klocal(12, 2) += D(2, 0) * h * y + D(5, 5) * a * ar
        klocal(12, 3) += D(0, 0) * b * h + D(3, 3) * p * s + D(5, 5) * z * ar
        klocal(12, 4) += D(1, 0) * h * p + D(3, 3) * b * s
        klocal(12, 5) += D(2, 0) * h * z + D(5, 5) * b * ar
        klocal(12, 6) += D(0, 0) * c * h + D(3, 3) * q * s + D(5, 5) * ai * ar
        klocal(12, 7) += D(1, 0) * h * q + D(3, 3) * c * s
        klocal(12, 8) += D(2, 0) * h * ai + D(5, 5) * c * ar
        klocal(12, 9) += D(0, 0) * e * h + D(3, 3) * r * s + D(5, 5) * ao * ar
        klocal(12, 10) += D(1, 0) * h * r + D(3, 3) * e * s
        klocal(12, 11) += D(2, 0) * h * ao + D(5, 5) * e * ar
        ' Node 4 x diagonal. Example: D(0,0)=10, D(3,3)=4, D(5,5)=3, Nx(4)=1, Ny(4)=−1, Nz(4)=2
        ' gives 10 + 4 + 12 = 26. The signs of the derivatives drop out of every diagonal.
        klocal(12, 12) += D(0, 0) * h ^ 2 + D(3, 3) * s ^ 2 + D(5, 5) * ar ^ 2
        klocal(13, 0) += D(1, 0) * a * s + D(3, 3) * h * o
        klocal(13, 1) += D(3, 3) * a * h + D(1, 1) * o * s + D(4, 4) * y * ar
        klocal(13, 2) += D(1, 2) * s * y + D(4, 4) * o * ar
        klocal(13, 3) += D(1, 0) * b * s + D(3, 3) * h * p
        klocal(13, 4) += D(3, 3) * b * h + D(1, 1) * p * s + D(4, 4) * z * ar
        klocal(13, 5) += D(1, 2) * s * z + D(4, 4) * p * ar
        klocal(13, 6) += D(1, 0) * c * s + D(3, 3) * h * q
        klocal(13, 7) += D(3, 3) * c * h + D(1, 1) * q * s + D(4, 4) * ai * ar
        klocal(13, 8) += D(1, 2) * s * ai + D(4, 4) * q * ar
        klocal(13, 9) += D(1, 0) * e * s + D(3, 3) * h * r
        klocal(13, 10) += D(3, 3) * e * h + D(1, 1) * r * s + D(4, 4) * ao * ar
        klocal(13, 11) += D(1, 2) * s * ao + D(4, 4) * r * ar
        klocal(13, 12) += D(1, 0) * h * s + D(3, 3) * h * s
        klocal(13, 13) += D(3, 3) * h ^ 2 + D(1, 1) * s ^ 2 + D(4, 4) * ar ^ 2
        klocal(14, 0) += D(2, 0) * a * ar + D(5, 5) * h * y
        klocal(14, 1) += D(2, 1) * o * ar + D(4, 4) * s * y
        klocal(14, 2) += D(5, 5) * a * h + D(4, 4) * o * s + D(2, 2) * y * ar
        klocal(14, 3) += D(2, 0) * b * ar + D(5, 5) * h * z
        klocal(14, 4) += D(2, 1) * p * ar + D(4, 4) * s * z
        klocal(14, 5) += D(5, 5) * b * h + D(4, 4) * p * s + D(2, 2) * z * ar
        klocal(14, 6) += D(2, 0) * c * ar + D(5, 5) * h * ai
        klocal(14, 7) += D(2, 1) * q * ar + D(4, 4) * s * ai
        klocal(14, 8) += D(5, 5) * c * h + D(4, 4) * q * s + D(2, 2) * ai * ar
        klocal(14, 9) += D(2, 0) * e * ar + D(5, 5) * h * ao
        klocal(14, 10) += D(2, 1) * r * ar + D(4, 4) * s * ao
        klocal(14, 11) += D(5, 5) * e * h + D(4, 4) * r * s + D(2, 2) * ao * ar
        klocal(14, 12) += D(2, 0) * h * ar + D(5, 5) * h * ar
        klocal(14, 13) += D(2, 1) * s * ar + D(4, 4) * s * ar
        klocal(14, 14) += D(5, 5) * h ^ 2 + D(4, 4) * s ^ 2 + D(2, 2) * ar ^ 2
        ' Row 15 is 3·5, so it is node 5 in x, whose derivatives are i, t and [as].
        klocal(15, 0) += D(0, 0) * a * i + D(3, 3) * o * t + D(5, 5) * y * [as]
        klocal(15, 1) += D(1, 0) * i * o + D(3, 3) * a * t
        klocal(15, 2) += D(2, 0) * i * y + D(5, 5) * a * [as]
        klocal(15, 3) += D(0, 0) * b * i + D(3, 3) * p * t + D(5, 5) * z * [as]
        klocal(15, 4) += D(1, 0) * i * p + D(3, 3) * b * t
        klocal(15, 5) += D(2, 0) * i * z + D(5, 5) * b * [as]
        klocal(15, 6) += D(0, 0) * c * i + D(3, 3) * q * t + D(5, 5) * ai * [as]
        klocal(15, 7) += D(1, 0) * i * q + D(3, 3) * c * t
        klocal(15, 8) += D(2, 0) * i * ai + D(5, 5) * c * [as]
        klocal(15, 9) += D(0, 0) * e * i + D(3, 3) * r * t + D(5, 5) * ao * [as]
        klocal(15, 10) += D(1, 0) * i * r + D(3, 3) * e * t
        klocal(15, 11) += D(2, 0) * i * ao + D(5, 5) * e * [as]
        klocal(15, 12) += D(0, 0) * h * i + D(3, 3) * s * t + D(5, 5) * ar * [as]
        klocal(15, 13) += D(1, 0) * i * s + D(3, 3) * h * t
        klocal(15, 14) += D(2, 0) * i * ar + D(5, 5) * h * [as]
        klocal(15, 15) += D(0, 0) * i ^ 2 + D(3, 3) * t ^ 2 + D(5, 5) * [as] ^ 2
        ' Node 5 in y against node 0 in x gives D(1,0)·Nx(0)·Ny(5) + D(3,3)·Nx(5)·Ny(0).
        klocal(16, 0) += D(1, 0) * a * t + D(3, 3) * i * o
        klocal(16, 1) += D(3, 3) * a * i + D(1, 1) * o * t + D(4, 4) * y * [as]
        klocal(16, 2) += D(1, 2) * t * y + D(4, 4) * o * [as]
        klocal(16, 3) += D(1, 0) * b * t + D(3, 3) * i * p
        klocal(16, 4) += D(3, 3) * b * i + D(1, 1) * p * t + D(4, 4) * z * [as]
        klocal(16, 5) += D(1, 2) * t * z + D(4, 4) * p * [as]
        klocal(16, 6) += D(1, 0) * c * t + D(3, 3) * i * q
        klocal(16, 7) += D(3, 3) * c * i + D(1, 1) * q * t + D(4, 4) * ai * [as]
        klocal(16, 8) += D(1, 2) * t * ai + D(4, 4) * q * [as]
        klocal(16, 9) += D(1, 0) * e * t + D(3, 3) * i * r
        klocal(16, 10) += D(3, 3) * e * i + D(1, 1) * r * t + D(4, 4) * ao * [as]
        klocal(16, 11) += D(1, 2) * t * ao + D(4, 4) * r * [as]
        klocal(16, 12) += D(1, 0) * h * t + D(3, 3) * i * s
        klocal(16, 13) += D(3, 3) * h * i + D(1, 1) * s * t + D(4, 4) * ar * [as]
        klocal(16, 14) += D(1, 2) * t * ar + D(4, 4) * s * [as]
        klocal(16, 15) += D(1, 0) * i * t + D(3, 3) * i * t
        klocal(16, 16) += D(3, 3) * i ^ 2 + D(1, 1) * t ^ 2 + D(4, 4) * [as] ^ 2
        klocal(17, 0) += D(2, 0) * a * [as] + D(5, 5) * i * y
        klocal(17, 1) += D(2, 1) * o * [as] + D(4, 4) * t * y
        klocal(17, 2) += D(5, 5) * a * i + D(4, 4) * o * t + D(2, 2) * y * [as]
        klocal(17, 3) += D(2, 0) * b * [as] + D(5, 5) * i * z
        klocal(17, 4) += D(2, 1) * p * [as] + D(4, 4) * t * z
        klocal(17, 5) += D(5, 5) * b * i + D(4, 4) * p * t + D(2, 2) * z * [as]
        klocal(17, 6) += D(2, 0) * c * [as] + D(5, 5) * i * ai
        klocal(17, 7) += D(2, 1) * q * [as] + D(4, 4) * t * ai
        klocal(17, 8) += D(5, 5) * c * i + D(4, 4) * q * t + D(2, 2) * ai * [as]
        klocal(17, 9) += D(2, 0) * e * [as] + D(5, 5) * i * ao
        klocal(17, 10) += D(2, 1) * r * [as] + D(4, 4) * t * ao
        klocal(17, 11) += D(5, 5) * e * i + D(4, 4) * r * t + D(2, 2) * ao * [as]
        klocal(17, 12) += D(2, 0) * h * [as] + D(5, 5) * i * ar
        klocal(17, 13) += D(2, 1) * s * [as] + D(4, 4) * t * ar
        klocal(17, 14) += D(5, 5) * h * i + D(4, 4) * s * t + D(2, 2) * ar * [as]
        klocal(17, 15) += D(2, 0) * i * [as] + D(5, 5) * i * [as]
        klocal(17, 16) += D(2, 1) * t * [as] + D(4, 4) * t * [as]
        ' The node 5 z diagonal closes row 17. Rows 15 to 17 now hold node 5's couplings with
        ' nodes 0 to 5.
        klocal(17, 17) += D(5, 5) * i ^ 2 + D(4, 4) * t ^ 2 + D(2, 2) * [as] ^ 2
        ' Row 18 starts node 6, whose derivatives are j, u and bc.
        klocal(18, 0) += D(0, 0) * a * j + D(3, 3) * o * u + D(5, 5) * y * bc
        klocal(18, 1) += D(1, 0) * j * o + D(3, 3) * a * u
        klocal(18, 2) += D(2, 0) * j * y + D(5, 5) * a * bc
        klocal(18, 3) += D(0, 0) * b * j + D(3, 3) * p * u + D(5, 5) * z * bc
        klocal(18, 4) += D(1, 0) * j * p + D(3, 3) * b * u
        klocal(18, 5) += D(2, 0) * j * z + D(5, 5) * b * bc
        klocal(18, 6) += D(0, 0) * c * j + D(3, 3) * q * u + D(5, 5) * ai * bc
        klocal(18, 7) += D(1, 0) * j * q + D(3, 3) * c * u
        klocal(18, 8) += D(2, 0) * j * ai + D(5, 5) * c * bc
        klocal(18, 9) += D(0, 0) * e * j + D(3, 3) * r * u + D(5, 5) * ao * bc
        klocal(18, 10) += D(1, 0) * j * r + D(3, 3) * e * u
        klocal(18, 11) += D(2, 0) * j * ao + D(5, 5) * e * bc
        klocal(18, 12) += D(0, 0) * h * j + D(3, 3) * s * u + D(5, 5) * ar * bc
        klocal(18, 13) += D(1, 0) * j * s + D(3, 3) * h * u
        klocal(18, 14) += D(2, 0) * j * ar + D(5, 5) * h * bc
        klocal(18, 15) += D(0, 0) * i * j + D(3, 3) * t * u + D(5, 5) * [as] * bc
        klocal(18, 16) += D(1, 0) * j * t + D(3, 3) * i * u
        klocal(18, 17) += D(2, 0) * j * [as] + D(5, 5) * i * bc
        klocal(18, 18) += D(0, 0) * j ^ 2 + D(3, 3) * u ^ 2 + D(5, 5) * bc ^ 2
        ' Node 6 in y against node 0 in x. Example: D(1,0)=2, D(3,3)=5, Nx(0)=1, Ny(6)=3, Nx(6)=2,
        ' Ny(0)=−1 gives 6 − 10 = −4.
        klocal(19, 0) += D(1, 0) * a * u + D(3, 3) * j * o
        klocal(19, 1) += D(3, 3) * a * j + D(1, 1) * o * u + D(4, 4) * y * bc
        klocal(19, 2) += D(1, 2) * u * y + D(4, 4) * o * bc
        klocal(19, 3) += D(1, 0) * b * u + D(3, 3) * j * p
        klocal(19, 4) += D(3, 3) * b * j + D(1, 1) * p * u + D(4, 4) * z * bc
        klocal(19, 5) += D(1, 2) * u * z + D(4, 4) * p * bc
        klocal(19, 6) += D(1, 0) * c * u + D(3, 3) * j * q
        klocal(19, 7) += D(3, 3) * c * j + D(1, 1) * q * u + D(4, 4) * ai * bc
        klocal(19, 8) += D(1, 2) * u * ai + D(4, 4) * q * bc
        klocal(19, 9) += D(1, 0) * e * u + D(3, 3) * j * r
        klocal(19, 10) += D(3, 3) * e * j + D(1, 1) * r * u + D(4, 4) * ao * bc
        klocal(19, 11) += D(1, 2) * u * ao + D(4, 4) * r * bc
        klocal(19, 12) += D(1, 0) * h * u + D(3, 3) * j * s
        klocal(19, 13) += D(3, 3) * h * j + D(1, 1) * s * u + D(4, 4) * ar * bc
        klocal(19, 14) += D(1, 2) * u * ar + D(4, 4) * s * bc
        klocal(19, 15) += D(1, 0) * i * u + D(3, 3) * j * t
        klocal(19, 16) += D(3, 3) * i * j + D(1, 1) * t * u + D(4, 4) * [as] * bc
        klocal(19, 17) += D(1, 2) * u * [as] + D(4, 4) * t * bc
        klocal(19, 18) += D(1, 0) * j * u + D(3, 3) * j * u
        klocal(19, 19) += D(3, 3) * j ^ 2 + D(1, 1) * u ^ 2 + D(4, 4) * bc ^ 2
        ' The z row of node 6 against the x column of node 0 is D(2,0)·Nx(0)·Nz(6) +
        ' D(5,5)·Nx(6)·Nz(0).
        klocal(20, 0) += D(2, 0) * a * bc + D(5, 5) * j * y
        klocal(20, 1) += D(2, 1) * o * bc + D(4, 4) * u * y
        klocal(20, 2) += D(5, 5) * a * j + D(4, 4) * o * u + D(2, 2) * y * bc
        klocal(20, 3) += D(2, 0) * b * bc + D(5, 5) * j * z
        klocal(20, 4) += D(2, 1) * p * bc + D(4, 4) * u * z
        klocal(20, 5) += D(5, 5) * b * j + D(4, 4) * p * u + D(2, 2) * z * bc
        klocal(20, 6) += D(2, 0) * c * bc + D(5, 5) * j * ai
        klocal(20, 7) += D(2, 1) * q * bc + D(4, 4) * u * ai
        klocal(20, 8) += D(5, 5) * c * j + D(4, 4) * q * u + D(2, 2) * ai * bc
        klocal(20, 9) += D(2, 0) * e * bc + D(5, 5) * j * ao
        klocal(20, 10) += D(2, 1) * r * bc + D(4, 4) * u * ao
        klocal(20, 11) += D(5, 5) * e * j + D(4, 4) * r * u + D(2, 2) * ao * bc
        klocal(20, 12) += D(2, 0) * h * bc + D(5, 5) * j * ar
        klocal(20, 13) += D(2, 1) * s * bc + D(4, 4) * u * ar
        klocal(20, 14) += D(5, 5) * h * j + D(4, 4) * s * u + D(2, 2) * ar * bc
        klocal(20, 15) += D(2, 0) * i * bc + D(5, 5) * j * [as]
        klocal(20, 16) += D(2, 1) * t * bc + D(4, 4) * u * [as]
        klocal(20, 17) += D(5, 5) * i * j + D(4, 4) * t * u + D(2, 2) * [as] * bc
        klocal(20, 18) += D(2, 0) * j * bc + D(5, 5) * j * bc
        klocal(20, 19) += D(2, 1) * u * bc + D(4, 4) * u * bc
        klocal(20, 20) += D(5, 5) * j ^ 2 + D(4, 4) * u ^ 2 + D(2, 2) * bc ^ 2
        ' Row 21 starts node 7, whose derivatives are l, v and [bo].
        klocal(21, 0) += D(0, 0) * a * l + D(3, 3) * o * v + D(5, 5) * y * [bo]
        klocal(21, 1) += D(1, 0) * l * o + D(3, 3) * a * v
        klocal(21, 2) += D(2, 0) * l * y + D(5, 5) * a * [bo]
        klocal(21, 3) += D(0, 0) * b * l + D(3, 3) * p * v + D(5, 5) * z * [bo]
        klocal(21, 4) += D(1, 0) * l * p + D(3, 3) * b * v
        klocal(21, 5) += D(2, 0) * l * z + D(5, 5) * b * [bo]
        klocal(21, 6) += D(0, 0) * c * l + D(3, 3) * q * v + D(5, 5) * ai * [bo]
        klocal(21, 7) += D(1, 0) * l * q + D(3, 3) * c * v
        klocal(21, 8) += D(2, 0) * l * ai + D(5, 5) * c * [bo]
        klocal(21, 9) += D(0, 0) * e * l + D(3, 3) * r * v + D(5, 5) * ao * [bo]
        klocal(21, 10) += D(1, 0) * l * r + D(3, 3) * e * v
        klocal(21, 11) += D(2, 0) * l * ao + D(5, 5) * e * [bo]
        klocal(21, 12) += D(0, 0) * h * l + D(3, 3) * s * v + D(5, 5) * ar * [bo]
        klocal(21, 13) += D(1, 0) * l * s + D(3, 3) * h * v
        klocal(21, 14) += D(2, 0) * l * ar + D(5, 5) * h * [bo]
        klocal(21, 15) += D(0, 0) * i * l + D(3, 3) * t * v + D(5, 5) * [as] * [bo]
        klocal(21, 16) += D(1, 0) * l * t + D(3, 3) * i * v
        klocal(21, 17) += D(2, 0) * l * [as] + D(5, 5) * i * [bo]
        klocal(21, 18) += D(0, 0) * j * l + D(3, 3) * u * v + D(5, 5) * bc * [bo]
        klocal(21, 19) += D(1, 0) * l * u + D(3, 3) * j * v
        klocal(21, 20) += D(2, 0) * l * bc + D(5, 5) * j * [bo]
        klocal(21, 21) += D(0, 0) * l ^ 2 + D(3, 3) * v ^ 2 + D(5, 5) * [bo] ^ 2
        klocal(22, 0) += D(1, 0) * a * v + D(3, 3) * l * o
        klocal(22, 1) += D(3, 3) * a * l + D(1, 1) * o * v + D(4, 4) * y * [bo]
        klocal(22, 2) += D(1, 2) * v * y + D(4, 4) * o * [bo]
        klocal(22, 3) += D(1, 0) * b * v + D(3, 3) * l * p
        klocal(22, 4) += D(3, 3) * b * l + D(1, 1) * p * v + D(4, 4) * z * [bo]
        klocal(22, 5) += D(1, 2) * v * z + D(4, 4) * p * [bo]
        klocal(22, 6) += D(1, 0) * c * v + D(3, 3) * l * q
        klocal(22, 7) += D(3, 3) * c * l + D(1, 1) * q * v + D(4, 4) * ai * [bo]
        klocal(22, 8) += D(1, 2) * v * ai + D(4, 4) * q * [bo]
        klocal(22, 9) += D(1, 0) * e * v + D(3, 3) * l * r
        klocal(22, 10) += D(3, 3) * e * l + D(1, 1) * r * v + D(4, 4) * ao * [bo]
        klocal(22, 11) += D(1, 2) * v * ao + D(4, 4) * r * [bo]
        klocal(22, 12) += D(1, 0) * h * v + D(3, 3) * l * s
        klocal(22, 13) += D(3, 3) * h * l + D(1, 1) * s * v + D(4, 4) * ar * [bo]
        klocal(22, 14) += D(1, 2) * v * ar + D(4, 4) * s * [bo]
        klocal(22, 15) += D(1, 0) * i * v + D(3, 3) * l * t
        klocal(22, 16) += D(3, 3) * i * l + D(1, 1) * t * v + D(4, 4) * [as] * [bo]
        klocal(22, 17) += D(1, 2) * v * [as] + D(4, 4) * t * [bo]
        klocal(22, 18) += D(1, 0) * j * v + D(3, 3) * l * u
        klocal(22, 19) += D(3, 3) * j * l + D(1, 1) * u * v + D(4, 4) * bc * [bo]
        klocal(22, 20) += D(1, 2) * v * bc + D(4, 4) * u * [bo]
        klocal(22, 21) += D(1, 0) * l * v + D(3, 3) * l * v
        klocal(22, 22) += D(3, 3) * l ^ 2 + D(1, 1) * v ^ 2 + D(4, 4) * [bo] ^ 2
        ' In node 7's z row, columns 0 to 20 couple to nodes 0 to 6, and columns 21 to 23 are node
        ' 7's own block.
        klocal(23, 0) += D(2, 0) * a * [bo] + D(5, 5) * l * y
        klocal(23, 1) += D(2, 1) * o * [bo] + D(4, 4) * v * y
        klocal(23, 2) += D(5, 5) * a * l + D(4, 4) * o * v + D(2, 2) * y * [bo]
        klocal(23, 3) += D(2, 0) * b * [bo] + D(5, 5) * l * z
        klocal(23, 4) += D(2, 1) * p * [bo] + D(4, 4) * v * z
        klocal(23, 5) += D(5, 5) * b * l + D(4, 4) * p * v + D(2, 2) * z * [bo]
        klocal(23, 6) += D(2, 0) * c * [bo] + D(5, 5) * l * ai
        klocal(23, 7) += D(2, 1) * q * [bo] + D(4, 4) * v * ai
        klocal(23, 8) += D(5, 5) * c * l + D(4, 4) * q * v + D(2, 2) * ai * [bo]
        klocal(23, 9) += D(2, 0) * e * [bo] + D(5, 5) * l * ao
        klocal(23, 10) += D(2, 1) * r * [bo] + D(4, 4) * v * ao
        klocal(23, 11) += D(5, 5) * e * l + D(4, 4) * r * v + D(2, 2) * ao * [bo]
        klocal(23, 12) += D(2, 0) * h * [bo] + D(5, 5) * l * ar
        klocal(23, 13) += D(2, 1) * s * [bo] + D(4, 4) * v * ar
        klocal(23, 14) += D(5, 5) * h * l + D(4, 4) * s * v + D(2, 2) * ar * [bo]
        klocal(23, 15) += D(2, 0) * i * [bo] + D(5, 5) * l * [as]
        klocal(23, 16) += D(2, 1) * t * [bo] + D(4, 4) * v * [as]
        klocal(23, 17) += D(5, 5) * i * l + D(4, 4) * t * v + D(2, 2) * [as] * [bo]
        klocal(23, 18) += D(2, 0) * j * [bo] + D(5, 5) * l * bc
        klocal(23, 19) += D(2, 1) * u * [bo] + D(4, 4) * v * bc
        klocal(23, 20) += D(5, 5) * j * l + D(4, 4) * u * v + D(2, 2) * bc * [bo]
        klocal(23, 21) += D(2, 0) * l * [bo] + D(5, 5) * l * [bo]
        klocal(23, 22) += D(2, 1) * v * [bo] + D(4, 4) * v * [bo]
        klocal(23, 23) += D(5, 5) * l ^ 2 + D(4, 4) * v ^ 2 + D(2, 2) * [bo] ^ 2
        ' Row 24 starts node 8, whose derivatives are m, w and bs.
        klocal(24, 0) += D(0, 0) * a * m + D(3, 3) * o * w + D(5, 5) * y * bs
        klocal(24, 1) += D(1, 0) * m * o + D(3, 3) * a * w
        klocal(24, 2) += D(2, 0) * m * y + D(5, 5) * a * bs
        klocal(24, 3) += D(0, 0) * b * m + D(3, 3) * p * w + D(5, 5) * z * bs
        klocal(24, 4) += D(1, 0) * m * p + D(3, 3) * b * w
        klocal(24, 5) += D(2, 0) * m * z + D(5, 5) * b * bs
        klocal(24, 6) += D(0, 0) * c * m + D(3, 3) * q * w + D(5, 5) * ai * bs
        klocal(24, 7) += D(1, 0) * m * q + D(3, 3) * c * w
        klocal(24, 8) += D(2, 0) * m * ai + D(5, 5) * c * bs
        klocal(24, 9) += D(0, 0) * e * m + D(3, 3) * r * w + D(5, 5) * ao * bs
        klocal(24, 10) += D(1, 0) * m * r + D(3, 3) * e * w
        klocal(24, 11) += D(2, 0) * m * ao + D(5, 5) * e * bs
        klocal(24, 12) += D(0, 0) * h * m + D(3, 3) * s * w + D(5, 5) * ar * bs
        klocal(24, 13) += D(1, 0) * m * s + D(3, 3) * h * w
        klocal(24, 14) += D(2, 0) * m * ar + D(5, 5) * h * bs
        klocal(24, 15) += D(0, 0) * i * m + D(3, 3) * t * w + D(5, 5) * [as] * bs
        klocal(24, 16) += D(1, 0) * m * t + D(3, 3) * i * w
        klocal(24, 17) += D(2, 0) * m * [as] + D(5, 5) * i * bs
        klocal(24, 18) += D(0, 0) * j * m + D(3, 3) * u * w + D(5, 5) * bc * bs
        klocal(24, 19) += D(1, 0) * m * u + D(3, 3) * j * w
        klocal(24, 20) += D(2, 0) * m * bc + D(5, 5) * j * bs
        klocal(24, 21) += D(0, 0) * l * m + D(3, 3) * v * w + D(5, 5) * [bo] * bs
        klocal(24, 22) += D(1, 0) * m * v + D(3, 3) * l * w
        klocal(24, 23) += D(2, 0) * m * [bo] + D(5, 5) * l * bs
        klocal(24, 24) += D(0, 0) * m ^ 2 + D(3, 3) * w ^ 2 + D(5, 5) * bs ^ 2
        ' Node 8 in y against node 0 in x gives D(1,0)·Nx(0)·Ny(8) + D(3,3)·Nx(8)·Ny(0).
        klocal(25, 0) += D(1, 0) * a * w + D(3, 3) * m * o
        klocal(25, 1) += D(3, 3) * a * m + D(1, 1) * o * w + D(4, 4) * y * bs
        klocal(25, 2) += D(1, 2) * w * y + D(4, 4) * o * bs
        klocal(25, 3) += D(1, 0) * b * w + D(3, 3) * m * p
        klocal(25, 4) += D(3, 3) * b * m + D(1, 1) * p * w + D(4, 4) * z * bs
        klocal(25, 5) += D(1, 2) * w * z + D(4, 4) * p * bs
        klocal(25, 6) += D(1, 0) * c * w + D(3, 3) * m * q
        klocal(25, 7) += D(3, 3) * c * m + D(1, 1) * q * w + D(4, 4) * ai * bs
        klocal(25, 8) += D(1, 2) * w * ai + D(4, 4) * q * bs
        klocal(25, 9) += D(1, 0) * e * w + D(3, 3) * m * r
        klocal(25, 10) += D(3, 3) * e * m + D(1, 1) * r * w + D(4, 4) * ao * bs
        klocal(25, 11) += D(1, 2) * w * ao + D(4, 4) * r * bs
        klocal(25, 12) += D(1, 0) * h * w + D(3, 3) * m * s
        klocal(25, 13) += D(3, 3) * h * m + D(1, 1) * s * w + D(4, 4) * ar * bs
        klocal(25, 14) += D(1, 2) * w * ar + D(4, 4) * s * bs
        klocal(25, 15) += D(1, 0) * i * w + D(3, 3) * m * t
        klocal(25, 16) += D(3, 3) * i * m + D(1, 1) * t * w + D(4, 4) * [as] * bs
        klocal(25, 17) += D(1, 2) * w * [as] + D(4, 4) * t * bs
        klocal(25, 18) += D(1, 0) * j * w + D(3, 3) * m * u
        klocal(25, 19) += D(3, 3) * j * m + D(1, 1) * u * w + D(4, 4) * bc * bs
        klocal(25, 20) += D(1, 2) * w * bc + D(4, 4) * u * bs
        klocal(25, 21) += D(1, 0) * l * w + D(3, 3) * m * v
        klocal(25, 22) += D(3, 3) * l * m + D(1, 1) * v * w + D(4, 4) * [bo] * bs
        klocal(25, 23) += D(1, 2) * w * [bo] + D(4, 4) * v * bs
        klocal(25, 24) += D(1, 0) * m * w + D(3, 3) * m * w
        klocal(25, 25) += D(3, 3) * m ^ 2 + D(1, 1) * w ^ 2 + D(4, 4) * bs ^ 2
        ' Node 8 in z against node 0 in x gives D(2,0)·Nx(0)·Nz(8) + D(5,5)·Nx(8)·Nz(0).
        klocal(26, 0) += D(2, 0) * a * bs + D(5, 5) * m * y
        klocal(26, 1) += D(2, 1) * o * bs + D(4, 4) * w * y
        klocal(26, 2) += D(5, 5) * a * m + D(4, 4) * o * w + D(2, 2) * y * bs
        klocal(26, 3) += D(2, 0) * b * bs + D(5, 5) * m * z
        klocal(26, 4) += D(2, 1) * p * bs + D(4, 4) * w * z
        klocal(26, 5) += D(5, 5) * b * m + D(4, 4) * p * w + D(2, 2) * z * bs
        klocal(26, 6) += D(2, 0) * c * bs + D(5, 5) * m * ai
        klocal(26, 7) += D(2, 1) * q * bs + D(4, 4) * w * ai
        klocal(26, 8) += D(5, 5) * c * m + D(4, 4) * q * w + D(2, 2) * ai * bs
        klocal(26, 9) += D(2, 0) * e * bs + D(5, 5) * m * ao
        klocal(26, 10) += D(2, 1) * r * bs + D(4, 4) * w * ao
        klocal(26, 11) += D(5, 5) * e * m + D(4, 4) * r * w + D(2, 2) * ao * bs
        klocal(26, 12) += D(2, 0) * h * bs + D(5, 5) * m * ar
        klocal(26, 13) += D(2, 1) * s * bs + D(4, 4) * w * ar
        klocal(26, 14) += D(5, 5) * h * m + D(4, 4) * s * w + D(2, 2) * ar * bs
        klocal(26, 15) += D(2, 0) * i * bs + D(5, 5) * m * [as]
        klocal(26, 16) += D(2, 1) * t * bs + D(4, 4) * w * [as]
        klocal(26, 17) += D(5, 5) * i * m + D(4, 4) * t * w + D(2, 2) * [as] * bs
        klocal(26, 18) += D(2, 0) * j * bs + D(5, 5) * m * bc
        klocal(26, 19) += D(2, 1) * u * bs + D(4, 4) * w * bc
        klocal(26, 20) += D(5, 5) * j * m + D(4, 4) * u * w + D(2, 2) * bc * bs
        klocal(26, 21) += D(2, 0) * l * bs + D(5, 5) * m * [bo]
        klocal(26, 22) += D(2, 1) * v * bs + D(4, 4) * w * [bo]
        klocal(26, 23) += D(5, 5) * l * m + D(4, 4) * v * w + D(2, 2) * [bo] * bs
        klocal(26, 24) += D(2, 0) * m * bs + D(5, 5) * m * bs
        klocal(26, 25) += D(2, 1) * w * bs + D(4, 4) * w * bs
        ' The node 8 z diagonal sits at (26, 26). Only node 9's rows 27 to 29 remain.
        klocal(26, 26) += D(5, 5) * m ^ 2 + D(4, 4) * w ^ 2 + D(2, 2) * bs ^ 2
        ' The node 9 rows list the same products as the pattern above with factors and terms
        ' reordered. A change to the formulas elsewhere has to be repeated here in this ordering.
        klocal(27, 0) += D(0, 0) * n * a + D(3, 3) * x * o + D(5, 5) * bx * y
        ' The D(3,3) term is written first, but the value is still D(1,0)·Nx(9)·Ny(0) +
        ' D(3,3)·Nx(0)·Ny(9). This matches the x rows of the other nodes.
        klocal(27, 1) += D(3, 3) * x * a + D(1, 0) * n * o
        klocal(27, 2) += D(5, 5) * bx * a + D(2, 0) * n * y
        klocal(27, 3) += D(0, 0) * n * b + D(3, 3) * x * p + D(5, 5) * bx * z
        klocal(27, 4) += D(3, 3) * x * b + D(1, 0) * n * p
        klocal(27, 5) += D(5, 5) * bx * b + D(2, 0) * n * z
        klocal(27, 6) += D(0, 0) * n * c + D(3, 3) * x * q + D(5, 5) * bx * ai
        klocal(27, 7) += D(3, 3) * x * c + D(1, 0) * n * q
        klocal(27, 8) += D(5, 5) * bx * c + D(2, 0) * n * ai
        klocal(27, 9) += D(0, 0) * n * e + D(3, 3) * x * r + D(5, 5) * bx * ao
        klocal(27, 10) += D(3, 3) * x * e + D(1, 0) * n * r
        klocal(27, 11) += D(5, 5) * bx * e + D(2, 0) * n * ao
        klocal(27, 12) += D(0, 0) * n * h + D(3, 3) * x * s + D(5, 5) * bx * ar
        klocal(27, 13) += D(3, 3) * x * h + D(1, 0) * n * s
        klocal(27, 14) += D(5, 5) * bx * h + D(2, 0) * n * ar
        klocal(27, 15) += D(0, 0) * n * i + D(3, 3) * x * t + D(5, 5) * bx * [as]
        klocal(27, 16) += D(3, 3) * x * i + D(1, 0) * n * t
        klocal(27, 17) += D(5, 5) * bx * i + D(2, 0) * n * [as]
        klocal(27, 18) += D(0, 0) * n * j + D(3, 3) * x * u + D(5, 5) * bx * bc
        klocal(27, 19) += D(3, 3) * x * j + D(1, 0) * n * u
        klocal(27, 20) += D(5, 5) * bx * j + D(2, 0) * n * bc
        klocal(27, 21) += D(0, 0) * n * l + D(3, 3) * x * v + D(5, 5) * bx * [bo]
        klocal(27, 22) += D(3, 3) * x * l + D(1, 0) * n * v
        klocal(27, 23) += D(5, 5) * bx * l + D(2, 0) * n * [bo]
        klocal(27, 24) += D(0, 0) * n * m + D(3, 3) * x * w + D(5, 5) * bx * bs
        klocal(27, 25) += D(3, 3) * x * m + D(1, 0) * n * w
        klocal(27, 26) += D(5, 5) * bx * m + D(2, 0) * n * bs
        ' Node 9 x diagonal, D(0,0)·Nx(9)² + D(3,3)·Ny(9)² + D(5,5)·Nz(9)². It has the same form
        ' as every other x diagonal.
        klocal(27, 27) += D(0, 0) * n ^ 2 + D(3, 3) * x ^ 2 + D(5, 5) * bx ^ 2
        ' Node 9 in y against node 0 in x gives D(1,0)·Nx(0)·Ny(9) + D(3,3)·Nx(9)·Ny(0).
        klocal(28, 0) += D(1, 0) * x * a + D(3, 3) * n * o
        klocal(28, 1) += D(3, 3) * n * a + D(1, 1) * x * o + D(4, 4) * bx * y
        ' The y row against a z column still reads D(1,2), for Ny(9)·Nz(0), and D(4,4) goes with
        ' Ny(0)·Nz(9).
        klocal(28, 2) += D(4, 4) * bx * o + D(1, 2) * x * y
        klocal(28, 3) += D(1, 0) * x * b + D(3, 3) * n * p
        klocal(28, 4) += D(3, 3) * n * b + D(1, 1) * x * p + D(4, 4) * bx * z
        klocal(28, 5) += D(4, 4) * bx * p + D(1, 2) * x * z
        klocal(28, 6) += D(1, 0) * x * c + D(3, 3) * n * q
        klocal(28, 7) += D(3, 3) * n * c + D(1, 1) * x * q + D(4, 4) * bx * ai
        klocal(28, 8) += D(4, 4) * bx * q + D(1, 2) * x * ai
        klocal(28, 9) += D(1, 0) * x * e + D(3, 3) * n * r
        klocal(28, 10) += D(3, 3) * n * e + D(1, 1) * x * r + D(4, 4) * bx * ao
        klocal(28, 11) += D(4, 4) * bx * r + D(1, 2) * x * ao
        klocal(28, 12) += D(1, 0) * x * h + D(3, 3) * n * s
        klocal(28, 13) += D(3, 3) * n * h + D(1, 1) * x * s + D(4, 4) * bx * ar
        klocal(28, 14) += D(4, 4) * bx * s + D(1, 2) * x * ar
        klocal(28, 15) += D(1, 0) * x * i + D(3, 3) * n * t
        klocal(28, 16) += D(3, 3) * n * i + D(1, 1) * x * t + D(4, 4) * bx * [as]
        klocal(28, 17) += D(4, 4) * bx * t + D(1, 2) * x * [as]
        klocal(28, 18) += D(1, 0) * x * j + D(3, 3) * n * u
        klocal(28, 19) += D(3, 3) * n * j + D(1, 1) * x * u + D(4, 4) * bx * bc
        klocal(28, 20) += D(4, 4) * bx * u + D(1, 2) * x * bc
        klocal(28, 21) += D(1, 0) * x * l + D(3, 3) * n * v
        klocal(28, 22) += D(3, 3) * n * l + D(1, 1) * x * v + D(4, 4) * bx * [bo]
        klocal(28, 23) += D(4, 4) * bx * v + D(1, 2) * x * [bo]
        klocal(28, 24) += D(1, 0) * x * m + D(3, 3) * n * w
        klocal(28, 25) += D(3, 3) * n * m + D(1, 1) * x * w + D(4, 4) * bx * bs
        klocal(28, 26) += D(4, 4) * bx * w + D(1, 2) * x * bs
        ' The same-node x-y entry for node 9 is (D(1,0) + D(3,3))·Nx(9)·Ny(9).
        klocal(28, 27) += D(1, 0) * n * x + D(3, 3) * n * x
        ' This is the same y diagonal as the other nodes, D(1,1)·Ny² + D(3,3)·Nx² + D(4,4)·Nz²,
        ' written in a different order.
        klocal(28, 28) += D(1, 1) * x ^ 2 + D(3, 3) * n ^ 2 + D(4, 4) * bx ^ 2
        ' The z row of node 9 against the x column of node 0 is D(2,0)·Nz(9)·Nx(0) +
        ' D(5,5)·Nx(9)·Nz(0).
        klocal(29, 0) += D(2, 0) * bx * a + D(5, 5) * n * y
        ' The z row against a y column reads D(2,1), for Nz(9)·Ny(0), and D(4,4) goes with
        ' Ny(9)·Nz(0).
        klocal(29, 1) += D(2, 1) * bx * o + D(4, 4) * x * y
        klocal(29, 2) += D(5, 5) * n * a + D(4, 4) * x * o + D(2, 2) * bx * y
        klocal(29, 3) += D(2, 0) * bx * b + D(5, 5) * n * z
        klocal(29, 4) += D(2, 1) * bx * p + D(4, 4) * x * z
        klocal(29, 5) += D(5, 5) * n * b + D(4, 4) * x * p + D(2, 2) * bx * z
        klocal(29, 6) += D(2, 0) * bx * c + D(5, 5) * n * ai
        klocal(29, 7) += D(2, 1) * bx * q + D(4, 4) * x * ai
        klocal(29, 8) += D(5, 5) * n * c + D(4, 4) * x * q + D(2, 2) * bx * ai
        klocal(29, 9) += D(2, 0) * bx * e + D(5, 5) * n * ao
        klocal(29, 10) += D(2, 1) * bx * r + D(4, 4) * x * ao
        klocal(29, 11) += D(5, 5) * n * e + D(4, 4) * x * r + D(2, 2) * bx * ao
        klocal(29, 12) += D(2, 0) * bx * h + D(5, 5) * n * ar
        klocal(29, 13) += D(2, 1) * bx * s + D(4, 4) * x * ar
        klocal(29, 14) += D(5, 5) * n * h + D(4, 4) * x * s + D(2, 2) * bx * ar
        klocal(29, 15) += D(2, 0) * bx * i + D(5, 5) * n * [as]
        klocal(29, 16) += D(2, 1) * bx * t + D(4, 4) * x * [as]
        klocal(29, 17) += D(5, 5) * n * i + D(4, 4) * x * t + D(2, 2) * bx * [as]
        klocal(29, 18) += D(2, 0) * bx * j + D(5, 5) * n * bc
        klocal(29, 19) += D(2, 1) * bx * u + D(4, 4) * x * bc
        klocal(29, 20) += D(5, 5) * n * j + D(4, 4) * x * u + D(2, 2) * bx * bc
        klocal(29, 21) += D(2, 0) * bx * l + D(5, 5) * n * [bo]
        klocal(29, 22) += D(2, 1) * bx * v + D(4, 4) * x * [bo]
        klocal(29, 23) += D(5, 5) * n * l + D(4, 4) * x * v + D(2, 2) * bx * [bo]
        klocal(29, 24) += D(2, 0) * bx * m + D(5, 5) * n * bs
        klocal(29, 25) += D(2, 1) * bx * w + D(4, 4) * x * bs
        klocal(29, 26) += D(5, 5) * n * m + D(4, 4) * x * w + D(2, 2) * bx * bs
        ' The same-node z-x entry for node 9 is (D(2,0) + D(5,5))·Nx(9)·Nz(9).
        klocal(29, 27) += D(2, 0) * n * bx + D(5, 5) * n * bx
        ' The same-node z-y entry for node 9 is (D(2,1) + D(4,4))·Ny(9)·Nz(9). It is the last
        ' off-diagonal entry of row 29.
        klocal(29, 28) += D(2, 1) * x * bx + D(4, 4) * x * bx
        ' This is the last entry. The lower triangle of the 30x30 block holds 30·31/2 = 465
        ' entries, and all of them have now been added.
        klocal(29, 29) += D(2, 2) * bx ^ 2 + D(4, 4) * x ^ 2 + D(5, 5) * n ^ 2

    End Sub

End Module
