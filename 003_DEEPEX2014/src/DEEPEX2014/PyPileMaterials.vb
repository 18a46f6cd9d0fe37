Namespace DEEPEX2014
''' <summary>Bilinear steel (OpenSees Steel01) with 1% strain hardening.</summary>
Public Class steel01
    Inherits material
    Public b As Double = 0.01
    Public Overrides Sub printmaterial(ByVal tag As Integer)
        PrintLine(1, "uniaxialMaterial Steel01 " & tag & " " & fy & " " & Es & " " & b)
    End Sub
End Class
''' <summary>Unconfined concrete on the Popovics curve (OpenSees Concrete04); compression negative.</summary>
Public Class concPopovic
    Inherits material
    Public ecu As Double = 0.004
    Public Overrides Sub printmaterial(ByVal tag As Integer)
        PrintLine(1, "uniaxialMaterial Concrete04 " & tag & " " & -Math.Abs(fc) & " " & -Math.Abs(eps0) & " " & -Math.Max(ecu, 2 * Math.Abs(eps0)) & " " & Ec)
    End Sub
End Class
''' <summary>
''' Concrete filling a circular steel tube (Liang and Fragomeni): the tube's lateral pressure frp,
''' from the D/t ratio and fc/fy, raises the strength to fcc = fc + 4.1 frp and the peak strain to
''' eps0 (1 + 20.5 frp / fc); written on the Popovics curve.
''' </summary>
Public Class concLiangCir
    Inherits material
    Public Function LateralPressure() As Double
        If tSection <= 0 OrElse Dsection <= 2 * tSection OrElse fy <= 0 Then Return 0
        Dim Dt As Double = Dsection / tSection
        Dim r As Double = Math.Abs(fc) / fy
        Dim frp As Double
        If Dt <= 47 Then
            Dim vee As Double = 0.000000881 * Dt ^ 3 - 0.000258 * Dt ^ 2 + 0.01953 * Dt + 0.4011
            Dim ve As Double = 0.2312 + 0.3582 * vee - 0.1524 * r + 4.843 * vee * r - 9.169 * r ^ 2
            frp = 0.7 * (ve - 0.5) * 2 * tSection / (Dsection - 2 * tSection) * fy
        Else
            frp = (0.006241 - 0.0000357 * Dt) * fy
        End If
        Return Math.Max(frp, 0)
    End Function
    Public Overrides Sub printmaterial(ByVal tag As Integer)
        Dim frp As Double = LateralPressure()
        Dim fcc As Double = Math.Abs(fc) + 4.1 * frp
        Dim ecc As Double = Math.Abs(eps0)
        If fc <> 0 Then ecc = ecc * (1 + 20.5 * frp / Math.Abs(fc))
        PrintLine(1, "uniaxialMaterial Concrete04 " & tag & " " & -fcc & " " & -ecc & " " & -Math.Max(0.004, 5 * ecc) & " " & Ec)
    End Sub
End Class
''' <summary>
''' Concrete filling a square steel tube (Liang): no gain of strength, but a ductility that falls
''' with the wall slenderness B/t (full for B/t up to 24, half from 48 on).
''' </summary>
Public Class ConcLiangRec
    Inherits material
    Public Function DuctilityFactor() As Double
        If tSection <= 0 Then Return 0.5
        Dim Bt As Double = Dsection / tSection
        If Bt <= 24 Then Return 1
        If Bt <= 48 Then Return 1.5 - Bt / 48
        Return 0.5
    End Function
    Public Overrides Sub printmaterial(ByVal tag As Integer)
        Dim e0 As Double = Math.Abs(eps0)
        PrintLine(1, "uniaxialMaterial Concrete04 " & tag & " " & -Math.Abs(fc) & " " & -e0 & " " & -(0.004 + DuctilityFactor() * (0.02 - 0.004)) & " " & Ec)
    End Sub
End Class
''' <summary>Square steel tube of side b and wall t, filled with confined concrete, with optional grout and casing.</summary>
Public Class SteelHollowSquare
    Inherits InelasticSection
    Overrides Sub inputSteelHollowSquare(steelid, ConfconcId, concId, b, t, Es, Optional Dgrout = 0, Optional Ec = 0, Optional Dexternal = 0, Optional hexternal = 0)
        d = Math.Max(Math.Max(b, Dgrout), Dexternal)
        InputHS(steelid, b, b, t, Es)
        If Dgrout > 0 Then
            ' the grout fills the tube; what lies outside the square's diagonal is an unconfined ring
            InputSqPatch(ConfconcId, 10, 10, -b / 2 + t, -b / 2 + t, b / 2 - t, b / 2 - t)
            GJ = GJ + Ec / 1.4 * (0.141 * (b - 2 * t) ^ 4)
            If Dgrout > Math.Sqrt(2) * b Then
                InputCirPatch(concId, 20, 10, 0, 0, Math.Sqrt(2) * b / 2, Dgrout / 2)
                GJ = GJ + Ec / 1.4 * (Math.PI * (Dgrout ^ 4 - 2 * b ^ 4) / 32)
            End If
        End If
        If Dexternal > 0 Then
            InputCirPatch(steelid, 15, 3, 0, 0, Dexternal / 2 - hexternal, Dexternal / 2)
            GJ = GJ + Es / 1.6 * (Math.PI * Dexternal ^ 4 / 64 - Math.PI * (Dexternal - 2 * hexternal) ^ 4 / 64)
        End If
    End Sub
    Overrides Sub SectionRecorder(id)
        PrintSection(id, GJ)
    End Sub
    Public Overrides Sub elementRecorder3D(id, nodei, nodej, geotrid)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)
    End Sub
    Public Overrides Sub elementRecorder(id, nodei, nodej)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")
    End Sub
End Class
''' <summary>
''' Reinforced rectangular section h (along y) by b (along z): a confined core inside the bars at
''' cover hc, an unconfined cover around it, numbarsx bars on each of the two faces across y and
''' numbarsy bars on each side face between them.
''' </summary>
Public Class ConcreteRec
    Inherits InelasticSection
    Public Overrides Sub inputConcreteRectangular(ConfinedConcreteID, UnconfinedConcreteID, steelId, h, b, hc, numbarsx, numbarsy, barArea, Ec)
        d = Math.Max(h, b)
        d_x = b
        d_y = h
        Dim yc As Double = h / 2 - hc, zc As Double = b / 2 - hc
        InputSqPatch(ConfinedConcreteID, 20, 20, -yc, -zc, yc, zc)
        InputSqPatch(UnconfinedConcreteID, 20, 2, yc, -b / 2, h / 2, b / 2)
        InputSqPatch(UnconfinedConcreteID, 20, 2, -h / 2, -b / 2, -yc, b / 2)
        InputSqPatch(UnconfinedConcreteID, 2, 20, -yc, -b / 2, yc, -zc)
        InputSqPatch(UnconfinedConcreteID, 2, 20, -yc, zc, yc, b / 2)
        If numbarsx > 0 Then
            InputstraightLayer(steelId, numbarsx, barArea, yc, -zc, yc, zc)
            InputstraightLayer(steelId, numbarsx, barArea, -yc, -zc, -yc, zc)
        End If
        If numbarsy > 0 Then
            Dim s As Double = 2 * yc / (numbarsy + 1)
            InputstraightLayer(steelId, numbarsy, barArea, -yc + s, -zc, yc - s, -zc)
            InputstraightLayer(steelId, numbarsy, barArea, -yc + s, zc, yc - s, zc)
        End If
        ' torsion constant of a rectangle, long side a, short side c
        Dim a As Double = Math.Max(h, b), c As Double = Math.Min(h, b)
        If a > 0 Then GJ = Ec / 1.4 * a * c ^ 3 * (1 / 3 - 0.21 * c / a * (1 - c ^ 4 / (12 * a ^ 4)))
    End Sub
    Public Overrides Sub SectionRecorder(ByVal id)
        PrintSection(id, GJ)
    End Sub
    Public Overrides Sub elementRecorder3D(ByVal id, ByVal nodei, ByVal nodej, ByVal geotrid)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " " & geotrid)
    End Sub
    Public Overrides Sub elementRecorder(ByVal id, ByVal nodei, ByVal nodej)
        PrintLine(1, "element forceBeamColumn " & id & " " & nodei & " " & nodej & " " & 4 & " " & sectionid & " 1")
    End Sub
End Class
''' <summary>
''' The rectangular pile cap of a pile group: Lx by Ly, thickness h, at elevation zc, centred on
''' xcenter (grown to hold every pile head xc, yc). For the OpenSees script it is a grid of
''' ShellMITC4 elements through the pile heads (nodes from 1000001, section 9000001) carrying the
''' cap loads; for the FE model it becomes an FEslab3D with the same loads and nodes at the heads.
''' Each load: horizontal Px and Py, vertical pressure qz, vertical force Pz, moment M + dM about y,
''' acting at (x, y).
''' </summary>
Public Class PilegroupSlab
    Public h, E, v, Lx, Ly As Double
    Public xcenter As Double
    Public zc As Double
    Public xc As New List(Of Single)
    Public yc As New List(Of Single)
    Public gx As New List(Of Double)
    Public gy As New List(Of Double)
    Public Loads As New List(Of Double())
    Public Const FirstNode As Integer = 1000001
    Public Const SectionTag As Integer = 9000001

    Public Sub modify(h, E, v, Lx, Ly, xc, yc)
        Me.h = h : Me.E = E : Me.v = v : Me.Lx = Lx : Me.Ly = Ly
        Me.xc = New List(Of Single)(CType(xc, IEnumerable(Of Single)))
        Me.yc = New List(Of Single)(CType(yc, IEnumerable(Of Single)))
        gx.Clear() : gy.Clear()
    End Sub
    Public Sub addSlabLoad(Px As Double, qz As Double, Pz As Double, Py As Double, M As Double, dM As Double, x As Double, y As Double)
        Loads.Add({Px, qz, Pz, Py, M, dM, x, y})
    End Sub
    Private Sub Bounds(ByRef x0 As Double, ByRef x1 As Double, ByRef y0 As Double, ByRef y1 As Double)
        x0 = xcenter - Lx / 2 : x1 = xcenter + Lx / 2 : y0 = -Ly / 2 : y1 = Ly / 2
        For i = 0 To xc.Count - 1
            x0 = Math.Min(x0, xc(i)) : x1 = Math.Max(x1, xc(i))
            y0 = Math.Min(y0, yc(i)) : y1 = Math.Max(y1, yc(i))
        Next
    End Sub
    ''' <summary>Grid lines: the cap edges, every pile head and points between, no gap wider than a quarter of the side.</summary>
    Public Sub createSlab()
        Dim x0, x1, y0, y1 As Double
        Bounds(x0, x1, y0, y1)
        gx = GridLines(x0, x1, xc)
        gy = GridLines(y0, y1, yc)
    End Sub
    Public Shared Function GridLines(a As Double, b As Double, pts As List(Of Single)) As List(Of Double)
        Dim L As New List(Of Double) From {a, b}
        For Each p In pts : L.Add(Math.Round(CDbl(p), 6)) : Next
        L = L.Distinct.OrderBy(Function(q) q).ToList
        Dim dmax As Double = Math.Max((b - a) / 4, 0.000001)
        Dim R As New List(Of Double) From {L(0)}
        For i = 1 To L.Count - 1
            Dim n As Integer = CInt(Math.Ceiling((L(i) - L(i - 1)) / dmax - 0.000001))
            For k = 1 To n : R.Add(L(i - 1) + (L(i) - L(i - 1)) * k / n) : Next
        Next
        Return R
    End Function
    Private Function NodeId(ix As Integer, iy As Integer) As Integer
        Return FirstNode + iy * gx.Count + ix
    End Function
    ''' <summary>The grid node nearest to (x, y).</summary>
    Public Function getNode(x As Double, y As Double) As Integer
        If gx.Count = 0 Then createSlab()
        Dim ix = Enumerable.Range(0, gx.Count).OrderBy(Function(i) Math.Abs(gx(i) - x)).First
        Dim iy = Enumerable.Range(0, gy.Count).OrderBy(Function(i) Math.Abs(gy(i) - y)).First
        Return NodeId(ix, iy)
    End Function
    ''' <summary>Writes the cap's nodes, section and shells to file 1; returns the grid divisions, the cap width and option 0.</summary>
    Public Sub ModelTCL(ByRef MeshLoX As Integer, ByRef MeshLoY As Integer, ByRef LengthY As Integer, ByRef Options As Integer)
        If gx.Count = 0 Then createSlab()
        For iy = 0 To gy.Count - 1
            For ix = 0 To gx.Count - 1
                PrintLine(1, "node " & NodeId(ix, iy) & " " & gx(ix) & " " & gy(iy) & " " & zc)
            Next
        Next
        PrintLine(1, "section ElasticMembranePlateSection " & SectionTag & " " & E & " " & v & " " & h & " 0")
        Dim ele As Integer = FirstNode
        For iy = 0 To gy.Count - 2
            For ix = 0 To gx.Count - 2
                PrintLine(1, "element ShellMITC4 " & ele & " " & NodeId(ix, iy) & " " & NodeId(ix + 1, iy) & " " & NodeId(ix + 1, iy + 1) & " " & NodeId(ix, iy + 1) & " " & SectionTag)
                ele += 1
            Next
        Next
        MeshLoX = gx.Count - 1
        MeshLoY = gy.Count - 1
        LengthY = Ly
        Options = 0
    End Sub
    ''' <summary>Point loads at the node nearest each load; the pressure as nodal forces over each node's tributary area.</summary>
    Public Sub LoadTCL()
        If gx.Count = 0 Then createSlab()
        For Each l In Loads
            PrintLine(1, "load " & getNode(l(6), l(7)) & " " & l(0) & " " & l(3) & " " & l(2) & " 0 " & (l(4) + l(5)) & " 0")
            If l(1) <> 0 Then
                For iy = 0 To gy.Count - 1
                    For ix = 0 To gx.Count - 1
                        Dim ax = (gx(Math.Min(ix + 1, gx.Count - 1)) - gx(Math.Max(ix - 1, 0))) / 2
                        Dim ay = (gy(Math.Min(iy + 1, gy.Count - 1)) - gy(Math.Max(iy - 1, 0))) / 2
                        PrintLine(1, "load " & NodeId(ix, iy) & " 0 0 " & l(1) * ax * ay & " 0 0 0")
                    Next
                Next
            End If
        Next
    End Sub
    Public Sub RecordTCL()
        If gx.Count = 0 Then createSlab()
        PrintLine(1, "recorder Node -file slabDisp.out -time -nodeRange " & FirstNode & " " & NodeId(gx.Count - 1, gy.Count - 1) & " -dof 1 2 3 4 5 6 disp")
    End Sub
    ''' <summary>The cap as a shell of the FE model, with its loads and a node at every pile head.</summary>
    Public Function getFEslab(tag As String, isActive() As Boolean) As FEslab3D
        Dim x0, x1, y0, y1 As Double
        Bounds(x0, x1, y0, y1)
        Dim per As New List(Of FEnode3D) From {New FEnode3D(0, x0, y0, zc, 6), New FEnode3D(0, x1, y0, zc, 6), New FEnode3D(0, x1, y1, zc, 6), New FEnode3D(0, x0, y1, zc, 6)}
        Dim s As New FEslab3D(tag, per, h, E, v, 0, Math.Min(x1 - x0, y1 - y0) / 4, isActive, False, {1.0, 0, 0}, {0, 1.0, 0})
        For i = 0 To xc.Count - 1
            s.EmbeddedPoints.Add({CDbl(xc(i)), CDbl(yc(i)), zc})
        Next
        Dim n As Integer = isActive.Length
        Dim A = Function(val As Double) Enumerable.Repeat(val, n).ToArray
        For Each l In Loads
            s.AddPointLoad(New FEpointload3D(l(6), l(7), zc, A(l(0)), A(l(3)), A(l(2)), A(0), A(l(4) + l(5)), A(0), isActive))
            If l(1) <> 0 Then s.AddAreaLoad(New FEslabAreaload3D(per, A(0), A(0), A(l(1)), A(0), A(0), A(0), isActive, s.meshTriangles, s.MeshRefinement))
        Next
        Return s
    End Function
End Class
End Namespace
