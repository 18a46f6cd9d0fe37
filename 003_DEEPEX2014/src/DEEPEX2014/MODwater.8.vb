' Computes groundwater heads on a rectangular grid of GroundWaterPoint nodes and turns them into
' pore pressures. Set_StandardGWTboundary and its wall variant store in each node its neighbours'
' grid indices (I, J), their upper index n and weights Fr built from neighbour permeability and
' distance. Perform_FiniteDifferenceFlowIterations then repeatedly sets each free node's head H to
' the Fr-weighted sum of its neighbours' previous heads Ho, while nodes flagged DefinedHead keep
' their value. Alternatively, the FEM routine fills H by interpolating inside result triangles.
' PlaceU_FiniteDifferenceFlow reads H, so it must run after either head routine; it converts H
' minus node elevation Y into pressure u.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Amib.Threading
Imports Clipper2Lib
Imports DEEPEX2014.MOD_PolyClass
Imports GMap.NET
Imports Newtonsoft.Json
Imports OpenTK
Imports OpenTK.Platform.Windows

Namespace DEEPEX2014
Partial Module MODwater

    Sub Set_StandardGWTboundary(ByRef Pw(,) As GroundWaterPoint, iX As Integer, jY As Integer, Optional MyCase As Integer = 0)
        ' MyCase = 0 : Surround point (iX,jY) ==> 4 directions
        ' MyCase = 1 : ==> 3 directions
        ' MyCase = 2 : ==> 3 directions
        ' MyCase = 3 : ==> 3 directions
        ' MyCase = 4 : ==> 3 directions
        ' MyCase = 5 : ==> 2 directions
        ' MyCase = 6 : ==> 2 directions
        ' MyCase = 7 : ==> 4 directions
        ' MyCase = 8 : ==> 4 directions
        Dim n As Integer
        Dim dr(), dX(), dY(), MyKx(), MyKy(), MyFr() As Double
        Dim sumKDL As Double

        Select Case MyCase
            Case 0 'Surround point (iX,jY) :  4 directions
                ' n is an upper index, so n = 3 means four neighbours.
                n = 3
                ' ReDim Preserve keeps earlier contents, but every slot up to n is overwritten
                ' below, so the stencil ends up exactly n + 1 long.
                ReDim Preserve Pw(iX, jY).Fr(n)
                ReDim Preserve Pw(iX, jY).I(n)
                ReDim Preserve Pw(iX, jY).J(n)
                ReDim dr(n), dX(n), dY(n), MyKx(n), MyKy(n), MyFr(n)
                Pw(iX, jY).n = n
                ' Neighbour order is right (I+1), below (J-1), left (I-1), above (J+1); the weight
                ' formulas below rely on this slot order.
                Pw(iX, jY).I(0) = iX + 1 : Pw(iX, jY).J(0) = jY
                Pw(iX, jY).I(1) = iX : Pw(iX, jY).J(1) = jY - 1
                Pw(iX, jY).I(2) = iX - 1 : Pw(iX, jY).J(2) = jY
                Pw(iX, jY).I(3) = iX : Pw(iX, jY).J(3) = jY + 1
                For i = 0 To n
                    dX(i) = Math.Abs(Pw(iX, jY).X - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).X)
                    dY(i) = Math.Abs(Pw(iX, jY).Y - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).Y)
                    dr(i) = Math.Sqrt(dX(i) ^ 2 + dY(i) ^ 2)
                    MyKx(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).kx
                    MyKy(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).ky
                Next
                ' Each x neighbour is weighted by its kx times the distance to the opposite x
                ' neighbour, and likewise in y. Within one axis this matches k/dr weighting, since
                ' Kx0*dr2 : Kx2*dr0 equals Kx0/dr0 : Kx2/dr2. Example: equal k and spacing d give
                ' sum 4*k*d and each Fr = 0.25.
                sumKDL = dr(2) * MyKx(0) + dr(0) * MyKx(2) + MyKy(1) * dr(3) + MyKy(3) * dr(1)
                MyFr(0) = MyKx(0) * dr(2) / sumKDL
                MyFr(1) = MyKy(1) * dr(3) / sumKDL
                MyFr(2) = MyKx(2) * dr(0) / sumKDL
                MyFr(3) = MyKy(3) * dr(1) / sumKDL
            Case 1 ' Surround point (iX,jY) :  3 directions
                n = 2
                ReDim Preserve Pw(iX, jY).Fr(n)
                ReDim Preserve Pw(iX, jY).I(n)
                ReDim Preserve Pw(iX, jY).J(n)
                ReDim dr(n), dX(n), dY(n), MyKx(n), MyKy(n), MyFr(n)
                Pw(iX, jY).n = n
                Pw(iX, jY).I(0) = iX + 1 : Pw(iX, jY).J(0) = jY
                Pw(iX, jY).I(1) = iX : Pw(iX, jY).J(1) = jY - 1
                Pw(iX, jY).I(2) = iX - 1 : Pw(iX, jY).J(2) = jY
                For i = 0 To n
                    dX(i) = Math.Abs(Pw(iX, jY).X - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).X)
                    dY(i) = Math.Abs(Pw(iX, jY).Y - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).Y)
                    dr(i) = Math.Sqrt(dX(i) ^ 2 + dY(i) ^ 2)
                    MyKx(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).kx
                    MyKy(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).ky
                Next
                ' There is no J+1 neighbour, so the J-1 term counts twice in place of the absent
                ' opposite side. Example: k = 1 and dr = 1 everywhere give sum 4 and Fr = 0.25,
                ' 0.5, 0.25.
                sumKDL = MyKx(0) / dr(0) + MyKx(2) / dr(2) + 2 * MyKy(1) / dr(1)
                MyFr(0) = MyKx(0) / dr(0) / sumKDL
                MyFr(1) = 2 * MyKy(1) / dr(1) / sumKDL
                MyFr(2) = MyKx(2) / dr(2) / sumKDL
            Case 2 ' Surround point (iX,jY)
                n = 2
                ReDim Preserve Pw(iX, jY).Fr(n)
                ReDim Preserve Pw(iX, jY).I(n)
                ReDim Preserve Pw(iX, jY).J(n)
                ReDim dr(n), dX(n), dY(n), MyKx(n), MyKy(n), MyFr(n)
                Pw(iX, jY).n = n
                Pw(iX, jY).I(0) = iX + 1 : Pw(iX, jY).J(0) = jY
                Pw(iX, jY).I(1) = iX : Pw(iX, jY).J(1) = jY - 1
                ' Neighbours here are right, below and above; there is no I-1 slot.
                Pw(iX, jY).I(2) = iX : Pw(iX, jY).J(2) = jY + 1
                For i = 0 To n
                    dX(i) = Math.Abs(Pw(iX, jY).X - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).X)
                    dY(i) = Math.Abs(Pw(iX, jY).Y - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).Y)
                    dr(i) = Math.Sqrt(dX(i) ^ 2 + dY(i) ^ 2)
                    MyKx(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).kx
                    MyKy(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).ky
                Next
                ' The single x term, from I+1, is doubled to stand in for the missing left side.
                sumKDL = 2 * MyKx(0) / dr(0) + MyKy(1) / dr(1) + MyKy(2) / dr(2)
                MyFr(0) = 2 * MyKx(0) / dr(0) / sumKDL
                MyFr(1) = MyKy(1) / dr(1) / sumKDL
                MyFr(2) = MyKy(2) / dr(2) / sumKDL
            Case 3 ' 3 directions
                n = 2
                ReDim Preserve Pw(iX, jY).Fr(n)
                ReDim Preserve Pw(iX, jY).I(n)
                ReDim Preserve Pw(iX, jY).J(n)
                ReDim dr(n), dX(n), dY(n), MyKx(n), MyKy(n), MyFr(n)
                Pw(iX, jY).n = n
                Pw(iX, jY).I(0) = iX + 1 : Pw(iX, jY).J(0) = jY
                ' Neighbours here are right, left and above; there is no J-1 slot.
                Pw(iX, jY).I(1) = iX - 1 : Pw(iX, jY).J(1) = jY
                Pw(iX, jY).I(2) = iX : Pw(iX, jY).J(2) = jY + 1
                For i = 0 To n
                    dX(i) = Math.Abs(Pw(iX, jY).X - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).X)
                    dY(i) = Math.Abs(Pw(iX, jY).Y - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).Y)
                    dr(i) = Math.Sqrt(dX(i) ^ 2 + dY(i) ^ 2)
                    MyKx(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).kx
                    MyKy(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).ky
                Next
                ' The J+1 term is doubled to stand in for the missing lower side.
                sumKDL = MyKx(0) / dr(0) + MyKx(1) / dr(1) + 2 * MyKy(2) / dr(2)
                MyFr(0) = MyKx(0) / dr(0) / sumKDL
                MyFr(1) = MyKx(1) / dr(1) / sumKDL
                MyFr(2) = 2 * MyKy(2) / dr(2) / sumKDL
            Case 4 ' 3 directions
                n = 2
                ReDim Preserve Pw(iX, jY).Fr(n)
                ReDim Preserve Pw(iX, jY).I(n)
                ReDim Preserve Pw(iX, jY).J(n)
                ReDim dr(n), dX(n), dY(n), MyKx(n), MyKy(n), MyFr(n)
                Pw(iX, jY).n = n
                ' Neighbours here are below, left and above; there is no I+1 slot.
                Pw(iX, jY).I(0) = iX : Pw(iX, jY).J(0) = jY - 1
                Pw(iX, jY).I(1) = iX - 1 : Pw(iX, jY).J(1) = jY
                Pw(iX, jY).I(2) = iX : Pw(iX, jY).J(2) = jY + 1
                For i = 0 To n
                    dX(i) = Math.Abs(Pw(iX, jY).X - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).X)
                    dY(i) = Math.Abs(Pw(iX, jY).Y - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).Y)
                    dr(i) = Math.Sqrt(dX(i) ^ 2 + dY(i) ^ 2)
                    MyKx(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).kx
                    MyKy(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).ky
                Next
                ' The I-1 term is doubled to stand in for the missing right side.
                sumKDL = MyKy(0) / dr(0) + 2 * MyKx(1) / dr(1) + MyKy(2) / dr(2)
                MyFr(0) = MyKy(0) / dr(0) / sumKDL
                MyFr(1) = 2 * MyKx(1) / dr(1) / sumKDL
                MyFr(2) = MyKy(2) / dr(2) / sumKDL
            Case 5 ' 2 directions
                n = 1
                ReDim Preserve Pw(iX, jY).Fr(n)
                ReDim Preserve Pw(iX, jY).I(n)
                ReDim Preserve Pw(iX, jY).J(n)
                ReDim dr(n), dX(n), dY(n), MyKx(n), MyKy(n), MyFr(n)
                Pw(iX, jY).n = n
                ' Only the right and below neighbours are used.
                Pw(iX, jY).I(0) = iX + 1 : Pw(iX, jY).J(0) = jY
                Pw(iX, jY).I(1) = iX : Pw(iX, jY).J(1) = jY - 1
                For i = 0 To n
                    dX(i) = Math.Abs(Pw(iX, jY).X - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).X)
                    dY(i) = Math.Abs(Pw(iX, jY).Y - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).Y)
                    dr(i) = Math.Sqrt(dX(i) ^ 2 + dY(i) ^ 2)
                    MyKx(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).kx
                    MyKy(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).ky
                Next
                ' Plain k/dr weights, so equal values give 0.5 each.
                sumKDL = MyKx(0) / dr(0) + MyKy(1) / dr(1)
                MyFr(0) = MyKx(0) / dr(0) / sumKDL
                MyFr(1) = MyKy(1) / dr(1) / sumKDL
            Case 6
                n = 1
                ReDim Preserve Pw(iX, jY).Fr(n)
                ReDim Preserve Pw(iX, jY).I(n)
                ReDim Preserve Pw(iX, jY).J(n)
                ReDim dr(n), dX(n), dY(n), MyKx(n), MyKy(n), MyFr(n)
                Pw(iX, jY).n = n
                ' Only the below and left neighbours are used, again with plain k/dr weights.
                Pw(iX, jY).I(0) = iX : Pw(iX, jY).J(0) = jY - 1
                Pw(iX, jY).I(1) = iX - 1 : Pw(iX, jY).J(1) = jY
                For i = 0 To n
                    dX(i) = Math.Abs(Pw(iX, jY).X - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).X)
                    dY(i) = Math.Abs(Pw(iX, jY).Y - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).Y)
                    dr(i) = Math.Sqrt(dX(i) ^ 2 + dY(i) ^ 2)
                    MyKx(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).kx
                    MyKy(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).ky
                Next
                sumKDL = MyKy(0) / dr(0) + MyKx(1) / dr(1)
                MyFr(0) = MyKy(0) / dr(0) / sumKDL
                MyFr(1) = MyKx(1) / dr(1) / sumKDL
            Case 7
                n = 3
                ReDim Preserve Pw(iX, jY).Fr(n)
                ReDim Preserve Pw(iX, jY).I(n)
                ReDim Preserve Pw(iX, jY).J(n)
                ReDim dr(n), dX(n), dY(n), MyKx(n), MyKy(n), MyFr(n)
                Pw(iX, jY).n = n
                Pw(iX, jY).I(0) = iX + 1 : Pw(iX, jY).J(0) = jY
                Pw(iX, jY).I(1) = iX : Pw(iX, jY).J(1) = jY - 1
                Pw(iX, jY).I(2) = iX - 1 : Pw(iX, jY).J(2) = jY
                Pw(iX, jY).I(3) = iX : Pw(iX, jY).J(3) = jY + 1
                For i = 0 To n
                    dX(i) = Math.Abs(Pw(iX, jY).X - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).X)
                    dY(i) = Math.Abs(Pw(iX, jY).Y - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).Y)
                    dr(i) = Math.Sqrt(dX(i) ^ 2 + dY(i) ^ 2)
                    MyKx(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).kx
                    MyKy(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).ky
                Next
                ' All four neighbours are used, with the I+1 and J-1 terms halved. Example: k = 1
                ' and dr = 1 give sum 3 and Fr = 1/6, 1/6, 1/3, 1/3.
                sumKDL = 0.5 * MyKx(0) / dr(0) + 0.5 * MyKy(1) / dr(1) + MyKx(2) / dr(2) + MyKy(3) / dr(3)
                MyFr(0) = 0.5 * MyKx(0) / dr(0) / sumKDL
                MyFr(1) = 0.5 * MyKy(1) / dr(1) / sumKDL
                MyFr(2) = MyKx(2) / dr(2) / sumKDL
                MyFr(3) = MyKy(3) / dr(3) / sumKDL
            Case 8
                n = 3
                ReDim Preserve Pw(iX, jY).Fr(n)
                ReDim Preserve Pw(iX, jY).I(n)
                ReDim Preserve Pw(iX, jY).J(n)
                ReDim dr(n), dX(n), dY(n), MyKx(n), MyKy(n), MyFr(n)
                Pw(iX, jY).n = n
                Pw(iX, jY).I(0) = iX + 1 : Pw(iX, jY).J(0) = jY
                Pw(iX, jY).I(1) = iX : Pw(iX, jY).J(1) = jY - 1
                Pw(iX, jY).I(2) = iX - 1 : Pw(iX, jY).J(2) = jY
                Pw(iX, jY).I(3) = iX : Pw(iX, jY).J(3) = jY + 1
                For i = 0 To n
                    dX(i) = Math.Abs(Pw(iX, jY).X - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).X)
                    dY(i) = Math.Abs(Pw(iX, jY).Y - Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).Y)
                    dr(i) = Math.Sqrt(dX(i) ^ 2 + dY(i) ^ 2)
                    MyKx(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).kx
                    MyKy(i) = Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i)).ky
                Next
                ' Halves the J-1 and I-1 terms instead; the same numbers give Fr = 1/3, 1/6, 1/6,
                ' 1/3.
                sumKDL = MyKx(0) / dr(0) + 0.5 * MyKy(1) / dr(1) + 0.5 * MyKx(2) / dr(2) + MyKy(3) / dr(3)
                MyFr(0) = MyKx(0) / dr(0) / sumKDL
                MyFr(1) = 0.5 * MyKy(1) / dr(1) / sumKDL
                MyFr(2) = 0.5 * MyKx(2) / dr(2) / sumKDL
                MyFr(3) = MyKy(3) / dr(3) / sumKDL

        End Select
        ' Reads MyFr(0) to MyFr(n), which only cases 0 to 8 allocate.
        For i As Integer = 0 To n
            Pw(iX, jY).Fr(i) = MyFr(i)
        Next

    End Sub

    ''' <summary>
    ''' Set_StandardGWTboundary for the grid around a retaining wall R. Case 12 is the corner node
    ''' at wall point 2, whose two neighbours (I, J-1) below and (I+1, J) beside are set by the
    ''' caller; each weight is k/dr over the sum, as in the two-direction cases.
    ''' </summary>
    Sub Set_StandardGWTboundary_RT_Wall(ByRef R As RT_Wall, ByRef Pw(,) As GroundWaterPoint, iX As Integer, jY As Integer, Optional MyCase As Integer = 0)
        ' Every case other than 12 goes to the standard stencil unchanged.
        If MyCase <> 12 Then
            Set_StandardGWTboundary(Pw, iX, jY, MyCase)
            Exit Sub
        End If
        ' Slot 0 is the node below and slot 1 the node to the right.
        Dim n As Integer = 1
        Dim dr(n), MyK(n), sumKDL As Double
        ReDim Preserve Pw(iX, jY).Fr(n)
        ReDim Preserve Pw(iX, jY).I(n)
        ReDim Preserve Pw(iX, jY).J(n)
        Pw(iX, jY).n = n
        Pw(iX, jY).I(0) = iX : Pw(iX, jY).J(0) = jY - 1
        Pw(iX, jY).I(1) = iX + 1 : Pw(iX, jY).J(1) = jY
        For i As Integer = 0 To n
            With Pw(Pw(iX, jY).I(i), Pw(iX, jY).J(i))
                dr(i) = Math.Sqrt((Pw(iX, jY).X - .X) ^ 2 + (Pw(iX, jY).Y - .Y) ^ 2)
                ' The vertical link uses ky and the horizontal link uses kx, matching each link's
                ' axis.
                MyK(i) = If(i = 0, .ky, .kx)
            End With
        Next
        ' Example: ky = 2 at distance 1 and kx = 1 at distance 2 give sum 2.5, so Fr = 0.8 and
        ' 0.2.
        sumKDL = MyK(0) / dr(0) + MyK(1) / dr(1)
        For i As Integer = 0 To n
            Pw(iX, jY).Fr(i) = MyK(i) / dr(i) / sumKDL
        Next
    End Sub

    ''' <summary>
    ''' Runs nIter + 1 passes. Each pass computes H for free active nodes from the previous-pass
    ''' heads Ho of their stencil neighbours, then copies H into Ho. Because all reads use Ho, the
    ''' visiting order inside a pass does not change the result. Ny_A(i) is the first row processed
    ''' in column i and needs an entry for every column. Stencils must already be set.
    ''' </summary>
    Sub Perform_FiniteDifferenceFlowIterations(ByRef Pw(,) As GroundWaterPoint, nIter As Integer, ByRef Ny_A() As Integer)

        Dim i, j, k, IJK As Integer
        Dim MyHeadSum, ItOMySum, h1 As Double

        IJK = Pw.GetUpperBound(0)
        Dim JJK As Integer = Pw.GetUpperBound(1)
        For IJ As Integer = 0 To nIter

            For i = 0 To IJK 'NX
                ' On the first and last columns, a defined head one row below the top spreads to
                ' the top row. The flag stays set, so later passes skip that node. The check reads
                ' row JJK - 1, so the grid needs at least two rows.
                If (i = IJK Or i = 0) Then
                    If Pw(i, JJK - 1).DefinedHead Then
                        Pw(i, JJK).DefinedHead = True
                    End If
                End If

                For j = Ny_A(i) To JJK 'NY
                    If Pw(i, j).IsActive Then
                        ' Defined-head nodes keep their H, and the copy step below writes that H
                        ' into Ho for them as well.
                        If Pw(i, j).DefinedHead Then
                        Else
                            MyHeadSum = 0
                            ItOMySum = 0
                            For k = 0 To Pw(i, j).n
                                h1 = Pw(Pw(i, j).I(k), Pw(i, j).J(k)).Ho
                                ' With Fr summing to 1 this is a weighted average; for example,
                                ' neighbour heads 10, 12, 10 and 8 at 0.25 each give 10.
                                MyHeadSum += Pw(Pw(i, j).I(k), Pw(i, j).J(k)).Ho * Pw(i, j).Fr(k)
                                ItOMySum += Pw(i, j).Fr(k)
                            Next
                            Pw(i, j).H = MyHeadSum
                            ' The MaxHead cap clips the new head from above only.
                            If Pw(i, j).HasMaxHead Then Pw(i, j).H = Math.Min(Pw(i, j).H, Pw(i, j).MaxHead)
                        End If
                    End If
                Next
            Next
            ' Commits the pass for all nodes from row Ny_A(i) up; rows below it are neither
            ' updated nor copied.
            For i = 0 To IJK 'NX
                For j = Ny_A(i) To JJK 'NY
                    Pw(i, j).Ho = Pw(i, j).H
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' Replaces the sweep loop: it builds result triangles for stage stg, then sets H of each
    ''' active free node by interpolation. Unlike the sweep, it leaves Ho unchanged and visits every
    ''' row from 0 rather than from Ny_A.
    ''' </summary>
    Sub Perform_FiniteDifferenceFlowIterationsFEM(ByRef DS As DesignSection, ByRef stg As Integer, ByRef Pw(,) As GroundWaterPoint)

        Dim i, j, IJK As Integer

        Dim triangList As List(Of ResultTriangle)
        'Get Results
        triangList = DS.femInteractorSYS.CreatePostProcessTriangles(DS.FEMgetRegultsFolder(0), 0, stg, DS)
        IJK = Pw.GetUpperBound(0)
        Dim JJK As Integer = Pw.GetUpperBound(1)

        For i = 0 To IJK 'NX
            For j = 0 To JJK
                If Pw(i, j).IsActive Then
                    If Pw(i, j).DefinedHead Then
                    Else
                        Pw(i, j).H = ImportHeadFromFEM(triangList, Pw(i, j).X, Pw(i, j).Y)
                    End If
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Returns the head from the first active triangle in list order that contains (x, y), so on a
    ''' shared edge the lower-indexed triangle wins. The search is a linear scan of the list.
    ''' </summary>
    Public Function ImportHeadFromFEM(triList As List(Of ResultTriangle), ByRef x As Double, ByRef y As Double)
        Dim id As Integer
        For id = 0 To triList.Count - 1
            If triList(id).active Then
                If triList(id).PointInTriangle(x, y) Then
                    Return triList(id).GetHeadAtPoint(x, y)
                End If
            End If
        Next
        ' Returning y makes head equal to elevation, which PlaceU_FiniteDifferenceFlow turns into
        ' zero pressure.
        Return y 'Assumes no flow (calls for a warning)
    End Function
    ''' <summary>
    ''' Sets u = (H - Y) * GW.g / u0 on active nodes and 0 on inactive ones.
    ''' </summary>
    Sub PlaceU_FiniteDifferenceFlow(ByRef Pw(,) As GroundWaterPoint, ByRef MyU As Integer, ByRef MyI As ProjectInformation, ByRef GW As GroundWater)

        Dim i, j, IJK, JJK As Integer
        Dim u0 As Double = 1000
        ' A MyU of 1, or any value below 1, keeps u0 = 1000; a MyU of 2 or more uses 1 / MyI.ConvG
        ' instead.
        Select Case MyU
            Case 1
                u0 = 1000
            Case Is >= 2
                u0 = 1 / MyI.ConvG
            Case Else

        End Select

        IJK = Pw.GetUpperBound(0)
        JJK = Pw.GetUpperBound(1)
        For i = 0 To IJK 'NX
            For j = 0 To JJK
                If Pw(i, j).IsActive Then
                    ' Example: H - Y = 2, GW.g = 10 and MyU = 1 give u = 2 * 10 / 1000 = 0.02. A
                    ' node that sits above its head (Y > H) gets a negative u.
                    Pw(i, j).u = (Pw(i, j).H - Pw(i, j).Y) * GW.g / u0
                Else
                    Pw(i, j).u = 0
                End If
            Next
        Next

    End Sub

End Module
End Namespace
