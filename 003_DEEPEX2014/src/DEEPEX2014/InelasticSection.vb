' Collects fiber-section geometry as Single arrays in five ArrayLists: straight layers, circular
' layers, rectangular patches, circular patches and single fibers. PrintSection then writes one
' "section Fiber" block to file number 1, grouped by kind in that fixed order and, within each
' kind, in insertion order. Each array leaves slot 0 unused, so the Output functions loop from 1.
' InputPipe, InputHS and InputIbeam build standard shapes from patches and also set the GJ field.
' PrintSection prints its GJ argument rather than that field, so the caller must pass the value it
' wants.
Namespace DEEPEX2014
Public Class InelasticSection
    Inherits Section
    ''' <summary>
    ''' Only assigned when PrintSection runs.
    ''' </summary>
    Friend sectionid As Integer
    Private StrLayers As New ArrayList
    Private CirLayers As New ArrayList
    Private SqPatchs As New ArrayList
    Private CirPatchs As New ArrayList
    Private Fibers As New ArrayList
    ''' <summary>
    ''' Torsional stiffness from the shape methods. InputPipe adds to it, while InputHS and
    ''' InputIbeam overwrite it.
    ''' </summary>
    Friend GJ As Single = 0


    ''' <summary>
    ''' The GJ parameter shadows the field of the same name, so the header shows the argument.
    ''' </summary>
    Public Sub PrintSection(ByVal sectionId, ByVal GJ)
        Me.sectionid = sectionId
        PrintLine(1, " section Fiber " & sectionId & " -GJ " & GJ & " { ")
        Dim numstrLayers As Integer = StrLayers.Count
        For i = 1 To numstrLayers
            PrintLine(1, OutputStraightLayer(i))
        Next
        Dim numCirlayers As Integer = CirLayers.Count
        For i = 1 To numCirlayers
            PrintLine(1, OutputCirLayer(i))
        Next
        Dim numsqpatchs As Integer = SqPatchs.Count
        For i = 1 To numsqpatchs
            PrintLine(1, OutputSqPath(i))
        Next
        Dim numcirpath As Integer = CirPatchs.Count
        For i = 1 To numcirpath
            PrintLine(1, OutputCirPath(i))
        Next
        Dim numfibers As Integer = Fibers.Count
        For i = 1 To numfibers
            PrintLine(1, OutputFiber(i))
        Next
        PrintLine(1, "}")
    End Sub
    Public Sub InputstraightLayer(ByVal matTag As Single, ByVal NumFiber As Single,
                                  ByVal AreaFiber As Single, ByVal yo As Single,
                                  ByVal zo As Single, ByVal y1 As Single, ByVal z1 As Single)
        ' The array is sized 0 to 7, and slots 1 to 7 hold the seven inputs in output order.
        Dim straightlayerData(7) As Single
        straightlayerData(1) = matTag
        straightlayerData(2) = NumFiber
        straightlayerData(3) = AreaFiber
        straightlayerData(4) = yo
        straightlayerData(5) = zo
        straightlayerData(6) = y1
        straightlayerData(7) = z1
        StrLayers.Add(straightlayerData)
    End Sub
    ''' <summary>
    ''' i is 1-based and maps to element i-1; an index past Count makes the ArrayList throw.
    ''' </summary>
    Public Function OutputStraightLayer(ByVal i As Single) 'i=1,2,3,...
        Dim str As String = "layer straight "
        For j = 1 To 7
            str = str & StrLayers(i - 1)(j) & " "
        Next
        Return str
    End Function
    Public Sub InputCirLayer(ByVal matTag, ByVal NumFiber, ByVal AreaFiber,
                                 ByVal yc, ByVal zc, ByVal radius, ByVal startAng, ByVal endAng)
        ' The eight inputs occupy slots 1 to 8, with slot 0 unused.
        Dim CirlayerData(8) As Single
        CirlayerData(1) = matTag
        CirlayerData(2) = NumFiber
        CirlayerData(3) = AreaFiber
        CirlayerData(4) = yc
        CirlayerData(5) = zc
        CirlayerData(6) = radius
        CirlayerData(7) = startAng
        CirlayerData(8) = endAng
        CirLayers.Add(CirlayerData)
    End Sub
    Public Function OutputCirLayer(ByVal i As Single) 'i=1,2,3,...
        Dim str As String = "layer circ "
        ' Slots 1 to 8 are written out, including the start and end angles.
        For j = 1 To 8
            str = str & CirLayers(i - 1)(j) & " "
        Next
        Return str
    End Function
    Public Sub InputSqPatch(ByVal matTag, ByVal numSubY, ByVal numSubZ, ByVal yo, ByVal zo, ByVal y1, ByVal z1)
        Dim SqPatchData(7) As Single
        SqPatchData(1) = matTag
        SqPatchData(2) = numSubY
        SqPatchData(3) = numSubZ
        SqPatchData(4) = yo
        SqPatchData(5) = zo
        SqPatchData(6) = y1
        SqPatchData(7) = z1
        SqPatchs.Add(SqPatchData)
    End Sub
    Public Function OutputSqPath(ByVal i) 'i=1,2,3,...
        Dim str As String = "patch rect  "
        For j = 1 To 7
            str = str & SqPatchs(i - 1)(j) & " "
        Next
        Return str
    End Function

    Public Sub InputCirPatch(ByVal matTag, ByVal numSubCir, ByVal numSubRad, ByVal yc,
                             ByVal zc, ByVal intRad, ByVal extRad)
        ' Slots 8 and 9 always hold 0 and 360, so every circular patch spans the full circle.
        Dim CirPatchData(9) As Single
        CirPatchData(1) = matTag
        CirPatchData(2) = numSubCir
        CirPatchData(3) = numSubRad
        CirPatchData(4) = yc
        CirPatchData(5) = zc
        CirPatchData(6) = intRad
        CirPatchData(7) = extRad
        CirPatchData(8) = 0
        CirPatchData(9) = 360
        CirPatchs.Add(CirPatchData)
    End Sub
    Public Function OutputCirPath(ByVal i) 'i=1,2,3,...
        Dim str As String = "patch circ  "
        For j = 1 To 9
            str = str & CirPatchs(i - 1)(j) & " "
        Next
        Return str
    End Function
    Public Sub InputFiber(ByVal y As Single, ByVal z As Single, ByVal Area As Single, ByVal matTag As Single)
        Dim fiberData(4) As Single
        fiberData(1) = y
        fiberData(2) = z
        fiberData(3) = Area
        fiberData(4) = matTag
        Fibers.Add(fiberData)
    End Sub
    ''' <summary>
    ''' The output order is y, z, area, then matTag, as stored by InputFiber.
    ''' </summary>
    Public Function OutputFiber(ByVal i As Single) 'i=1,2,3,...
        Dim str As String = "fiber "
        For j = 1 To 4
            str = str & Fibers(i - 1)(j) & " "
        Next
        Return str
    End Function

    Public Overrides Sub InputPipe(ByVal mattag, ByVal Dpipe, ByVal tpipe, ByVal Es)
        ' The pipe is one ring patch centred at the origin with 20 and 10 subdivisions. D=100 and
        ' t=10 give inner radius 40 and outer radius 50. GJ grows by Es/1.6 times the difference
        ' of the outer and inner πD^4/64 terms.
        InputCirPatch(mattag, 20, 10, 0, 0, (Dpipe - 2 * tpipe) / 2, Dpipe / 2)
        Me.GJ = GJ + Es / 1.6 * (Math.PI * Dpipe ^ 4 / 64 - Math.PI * (Dpipe - 2 * tpipe) ^ 4 / 64)
    End Sub
    Public Overrides Sub InputHS(ByVal mattag, ByVal B, ByVal H, ByVal t, ByVal Es)
        ' Four rectangles form a square hollow wall of side B. The top and bottom strips span the
        ' full width, and the side strips fit between them so the corners are not counted twice.
        ' B=200, t=10 gives top z from 90 to 100 and left y from -100 to -90.
        InputSqPatch(mattag, 20, 10, -B / 2, B / 2 - t, B / 2, B / 2)
        InputSqPatch(mattag, 20, 10, -B / 2, -B / 2, B / 2, -B / 2 + t)
        InputSqPatch(mattag, 10, 20, -B / 2, -B / 2 + t, -B / 2 + t, B / 2 - t)
        InputSqPatch(mattag, 10, 20, B / 2 - t, -B / 2 + t, B / 2, B / 2 - t)
        ' Overwrites GJ; B=200 and t=10 give Es/1.6 × 190^3 × 10 = Es/1.6 × 68,590,000.
        Me.GJ = Es / 1.6 * ((B - t) ^ 3 * t)
    End Sub
    Public Overrides Sub InputIbeam(ByVal mattag, ByVal Bf, ByVal H, ByVal tw, ByVal tf, ByVal Es, ByVal J)
        ' The two flanges have thickness tf at the ±H/2 edges along y and span Bf in z; the web of
        ' width tw fills the gap between them.
        InputSqPatch(mattag, 10, 20, H / 2 - tf, -Bf / 2, H / 2, Bf / 2)
        InputSqPatch(mattag, 10, 20, -H / 2, -Bf / 2, -H / 2 + tf, Bf / 2)
        InputSqPatch(mattag, 20, 10, -H / 2 + tf, -tw / 2, H / 2 - tf, tw / 2)
        Me.GJ = Es / 1.6 * J
    End Sub
End Class
End Namespace
