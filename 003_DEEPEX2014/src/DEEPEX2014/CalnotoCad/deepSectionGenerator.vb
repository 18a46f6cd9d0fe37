' Builds a 2D section model from ground polylines, walls and supports. generateFromProperties
' reduces the left, mid and right surface groups to upper envelopes with generateEnvelope. It
' joins those envelopes with the wall tops and the PI frame into a closed outer boundary. It also
' fills the Friend output lists with recolored surfaces, the two vertical edge lines, wall
' rectangles and support polylines. Wall0 must be set, Wall1 too when useRightWall is True, and
' the left envelope plus the mid or right one must be non-empty, because their first or last
' vertex is read. The public settings can be saved and reloaded through XML serialization.
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014.calnotoCad
Public Class deepSectionGenerator
    Public Property pointArray As New List(Of sTopoPointType)  'array of PI points. VERTEX3D corresponds to coordinates of the PI
    Public Property outerBound As New sPolylineType   'poligono di delimitazoine per la creazione dell'inviluppo
    Public Property surfacesLeft As New List(Of sPolylineType)
    Public Property surfacesMid As New List(Of sPolylineType)
    Public Property surfacesRight As New List(Of sPolylineType)
    Public Property waterSurfaces As New List(Of sPolylineType)
    Public Property supports As New List(Of generatorSupport)
    Public Property densifiers As New List(Of LinearDensifier)
    ''' <summary>
    ''' piLeft and piRight give the x of the vertical edge lines and the bottom corners of the outer
    ''' bound, and piBottom gives their lower y.
    ''' </summary>
    Public Property piLeft As Double
    Public Property piRight As Double
    Public Property piTop As Double
    Public Property piBottom As Double
    Public Property Wall0 As generatorWall
    Public Property Wall1 As generatorWall
    Public Property useRightWall As Boolean
    Public Property stepHorizontal As Double = 2.5
    Public Property stepVertical As Double = 2.5
    Public Property stepDensifyHorizontal As Double = 2.5
    Public Property stepDensifyVertical As Double = 2.5
    Public Property generateSimpleDTM As Boolean = False
    ''' <summary>
    ''' As drawn in generateFromProperties, x is the left edge, W extends to the right, top is the
    ''' upper y and L extends downward from top.
    ''' </summary>
    Public Class generatorWall
        Public Property x As Double
        Public Property top As Double
        Public Property L As Double   'lunghezza asse
        Public Property W As Double   'larghezza asse
    End Class

    ''' <summary>
    ''' In generateFromProperties, (x, y) is the anchor, angle is in degrees and turned into 270
    ''' minus angle, and Lfree and Lfix are lengths laid end to end along that direction.
    ''' </summary>
    Public Class generatorSupport
        Public Property type As Integer
        Public Property x As Double
        Public Property y As Double
        Public Property angle As Double
        Public Property Lfree As Double
        Public Property Lfix As Double
        Public Property w As Double
    End Class
    Public Class LinearDensifier
        Public startPoint As New sVertexType    'start point
        Public endPoint As New sVertexType      'end point
        Public FirstLayerDistance As Double = 5 'distanza del primo layer di generazione punti dalla linea
        Public FirstLayerDensity As Double = 1  'densità del primo layer (shift della densità complessiva ?)
        Public InitialLayerDistance As Double = 1  'distanza del primo layer (shift della densità complessiva ?)
        Public NumberOfLayers As Integer = 5      'numero di layer
        Public Falloff As Double = 0.7
        Public generateRadialStart As Boolean = True   'genera i punti finali radiali 
        Public generateRadialEnd As Boolean = True     'genera anche per il punto di fine
        Public generateBothSides As Boolean = True      'genera per entrambi i lati
    End Class
    ''' <summary>
    ''' Adapts a point list to vertexProvider; it keeps a reference to the caller's list rather than
    ''' a copy, so later changes to that list show through.
    ''' </summary>
    Friend Class sorterContainer
        Implements vertexProvider
        Private points As List(Of sTopoPointType)
        Sub New(ByRef inplist As List(Of sTopoPointType))
            points = inplist
        End Sub
        Public Function getPointByIndex(index As Integer) As searchableByPosition Implements vertexProvider.getPointByIndex
            Dim ptr As searchableByPosition = points(index)
            Return ptr

        End Function

        ''' <summary>
        ''' Indices are simply 0 to Count-1 in list order; an empty list gives an empty result.
        ''' </summary>
        Public Function getPointIndicesList() As System.Collections.Generic.List(Of Integer) Implements vertexProvider.getPointIndicesList
            Dim ls As New List(Of Integer)
            For n As Integer = 0 To points.Count - 1
                ls.Add(n)
            Next
            Return ls
        End Function

    End Class


    ''' <summary>
    ''' These outputs are only appended to and never cleared here, so calling generateFromProperties
    ''' twice on the same instance accumulates duplicates.
    ''' </summary>
    Friend generatorSurfaces As New List(Of sPolylineType)
    Friend generatorSurfacesVertical As New List(Of slineType)
    Friend generatorBreaklines As New List(Of sPolylineType)
    Friend breaklineEntitiesSource As New List(Of sPolylineType)


    ''' <summary>
    ''' Returns an upper profile: all vertices plus segment intersections between different
    ''' polylines, reduced to one point per distinct x carrying the largest y found at that x.
    ''' </summary>
    Friend Function generateEnvelope(ByRef polyList As List(Of sPolylineType)) As List(Of sVertexType)
        Dim points As New List(Of sTopoPointType)
        For Each pl As sPolylineType In polyList
            For Each vertex As sVertexType In pl.vertex
                Dim tp As New sTopoPointType(vertex)
                points.Add(tp)
            Next

            'for each pair of lines found the intersection and add it
            For Each pl2 As sPolylineType In polyList
                ' Every ordered pair is visited, so each crossing is found from both sides; the
                ' duplicate points share an x and collapse in the reduction below.
                If pl Is pl2 Then Continue For
                For indexsegment As Integer = 0 To pl.maxVertex - 1
                    Dim sline As slineType = pl.getSegmentFromIndex(indexsegment)
                    For indexsegment2 = 0 To pl2.maxVertex - 1
                        Dim sline2 As slineType = pl2.getSegmentFromIndex(indexsegment2)
                        ' A Nothing result means no intersection within the tested segments, and
                        ' nothing is added.
                        Dim pti As sVertexType = sline.calcIntersectionWithLineContained(sline2, True, 3)
                        If Not pti Is Nothing Then
                            Dim tpi As New sTopoPointType(pti)
                            points.Add(tpi)
                        End If
                    Next
                Next
            Next
        Next

        ' Sorting index/position pairs rather than the points keeps the points list order intact,
        ' so ids map back into it.
        Dim indexarray As New List(Of vertex3DBinarySearch.indexedVertex)

        For n As Integer = 0 To points.Count - 1
            Dim ifv As New vertex3DBinarySearch.indexedVertex(points(n).position, n)
            indexarray.Add(ifv)
        Next
        Dim sortedindexarray As New List(Of Integer)
        indexarray.Sort(Function(p1, p2) p1.x.CompareTo(p2.x))
        For Each indexPointpair As vertex3DBinarySearch.indexedVertex In indexarray
            sortedindexarray.Add(indexPointpair.id)
        Next

        Dim outlist As New List(Of sVertexType)
        Dim maxX As Double
        Dim maxY As Double
        ' With no points the loop below does nothing and an empty envelope is returned.
        If points.Count > 0 Then
            maxX = points(sortedindexarray(0)).position.x
            maxY = points(sortedindexarray(0)).position.y
        End If
        'algoritmo per non fare inversioni ed esplosioni dell'inviluppo. va fatta solo per gli assi intersecanti ?
        For Each index As Integer In sortedindexarray
            Dim currVert As sVertexType = points(index).position
            ' A new larger x closes the previous x group: its (x, max y) is emitted and a fresh
            ' group starts. Points (0,1), (0,3), (2,2) emit (0,3) here and leave (2,2) pending.
            If currVert.x > maxX Then  'exploit sorting by X for the envelope
                Dim vt As New sVertexType(maxX, maxY, 0)
                outlist.Add(vt)
                maxX = currVert.x
                maxY = currVert.y
            Else
                maxY = Math.Max(maxY, currVert.y)
            End If
        Next
        ' The last group is only emitted when something was emitted before, so if every point
        ' shares one x the result stays empty.
        If outlist.Count > 0 Then
            If maxX > outlist(outlist.Count - 1).x Then
                Dim vt As New sVertexType(maxX, maxY, 0)
                outlist.Add(vt)
            End If
        End If

        Return (outlist)

    End Function

    ''' <summary>
    ''' generates the sections starting from the properties
    ''' </summary>
    Friend Sub generateFromProperties()

        ' Envelopes are built before the recoloring below, and the input polylines themselves are
        ' recolored and added to generatorSurfaces, not copies.
        Dim externalSurfaceL As New sPolylineType With {.color = XtermColors.Black, .lineWeight = 30}
        externalSurfaceL.addVertexArray(generateEnvelope(surfacesLeft))
        Dim externalSurfaceM As New sPolylineType With {.color = XtermColors.Black, .lineWeight = 30}
        externalSurfaceM.addVertexArray(generateEnvelope(surfacesMid))
        Dim externalSurfaceR As New sPolylineType With {.color = XtermColors.Black, .lineWeight = 30}
        externalSurfaceR.addVertexArray(generateEnvelope(surfacesRight))

        For Each currPl As sPolylineType In surfacesLeft
            currPl.color = XtermColors.BrightGreen
            Me.generatorSurfaces.Add(currPl)
        Next
        For Each currPl As sPolylineType In surfacesMid
            currPl.color = XtermColors.Red
            Me.generatorSurfaces.Add(currPl)
        Next
        For Each currPl As sPolylineType In surfacesRight
            currPl.color = XtermColors.Yellow
            Me.generatorSurfaces.Add(currPl)
        Next
        For Each currPl As sPolylineType In waterSurfaces
            currPl.color = XtermColors.Blue
            Me.generatorSurfaces.Add(currPl)
        Next
        '1. create the vertical lines on the edges
        Dim LL As New slineType(piLeft, piBottom, piLeft, externalSurfaceL.vertex(0).y, "0", "ByLayer")
        Dim maxy As Double
        If Me.useRightWall Then
            ' The right edge ends at the last vertex of the rightmost envelope in use, the right
            ' group when the second wall exists, otherwise the mid group.
            maxy = externalSurfaceR.vertex(externalSurfaceR.maxVertex).y
        Else
            maxy = externalSurfaceM.vertex(externalSurfaceM.maxVertex).y
        End If
        Dim RR As New slineType(piRight, piBottom, piRight, maxy, "0", "ByLayer")
        Me.generatorSurfacesVertical.Add(LL)
        Me.generatorSurfacesVertical.Add(RR)

        '2. create the bounds
        Dim outerBound As New sPolylineType
        outerBound.addVertex(piLeft, piBottom, 0)
        outerBound.addVertexArray(externalSurfaceL.vertex) 'concatenate first left envelope
        outerBound.addVertex(Me.Wall0.x, Me.Wall0.top, 0) 'and the left wall
        outerBound.addVertex(Me.Wall0.x + Me.Wall0.W, Me.Wall0.top, 0)
        outerBound.addVertexArray(externalSurfaceM.vertex)
        If Me.useRightWall Then
            outerBound.addVertex(Me.Wall1.x, Me.Wall1.top, 0) 'and the second wall
            outerBound.addVertex(Me.Wall1.x + Me.Wall1.W, Me.Wall1.top, 0)
            outerBound.addVertexArray(externalSurfaceR.vertex)
        End If
        outerBound.addVertex(piRight, piBottom, 0)
        outerBound.closed = True
        outerBound.color = XtermColors.Purple_4
        Me.outerBound = outerBound
        ' Each wall becomes a closed rectangle of width W and depth L below its top, kept as a
        ' breakline apart from the outer bound.
        Dim Wl0 As New sPolylineType("WALLS", "ByLayer")  'piazzo altre breaklines
        Wl0.addVertex(Me.Wall0.x, Me.Wall0.top, 0)
        Wl0.addVertex(Me.Wall0.x + Me.Wall0.W, Me.Wall0.top, 0)
        Wl0.addVertex(Me.Wall0.x + Me.Wall0.W, Me.Wall0.top - Me.Wall0.L, 0)
        Wl0.addVertex(Me.Wall0.x, Me.Wall0.top - Me.Wall0.L, 0)
        Wl0.closed = True
        Me.generatorBreaklines.Add(Wl0)
        If Me.useRightWall Then
            Dim Wl1 As New sPolylineType("WALLS", "ByLayer")
            Wl1.addVertex(Me.Wall1.x, Me.Wall1.top, 0)
            Wl1.addVertex(Me.Wall1.x + Me.Wall1.W, Me.Wall1.top, 0)
            Wl1.addVertex(Me.Wall1.x + Me.Wall1.W, Me.Wall1.top - Me.Wall1.L, 0)
            Wl1.addVertex(Me.Wall1.x, Me.Wall1.top - Me.Wall1.L, 0)
            Wl1.closed = True
            Me.generatorBreaklines.Add(Wl1)
        End If
        '3. drawing of supports
        For Each currs As generatorSupport In Me.supports
            ' The support direction is 270 minus angle, so angle 0 gives 270 and angle 30 gives
            ' 240.
            Dim mya As Double = 360 - (currs.angle + 90)
            Dim vx As New sVertexType(currs.x, currs.y, 0)
            ' Both points use the same direction from the anchor at distances Lfree and
            ' Lfree+Lfix, so the polyline is anchor, end of free length, end of fixed length.
            Dim vxfree As sVertexType = vx.themA_deg(mya, currs.Lfree)
            Dim vxfix As sVertexType = vx.themA_deg(mya, currs.Lfree + currs.Lfix)
            Dim pFree As New sPolylineType With {.layer = "SUPPORTS", .color = XtermColors.Gray}
            pFree.addVertex(vx)
            pFree.addVertex(vxfree)
            pFree.addVertex(vxfix)
            Me.generatorSurfaces.Add(pFree)
        Next

    End Sub

    ''' <summary>
    ''' Only public read/write properties and public fields are written by XmlSerializer, so the
    ''' Friend output lists are not saved. Any exception beeps and returns False.
    ''' </summary>
    Friend Function exportToXML(filename As String) As Boolean
        Try
            Dim x As New System.Xml.Serialization.XmlSerializer(Me.GetType)
            Using stream1 As New System.IO.StreamWriter(filename)
                x.Serialize(stream1, Me)
            End Using
            Return True
        Catch ex As Exception
            Beep()
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing after a beep when the file cannot be read or deserialized, so callers must
    ''' check before use.
    ''' </summary>
    Friend Shared Function importFromXML(filename As String) As deepSectionGenerator
        Try
            Dim x As New System.Xml.Serialization.XmlSerializer(GetType(deepSectionGenerator))
            Using stream1 As New System.IO.StreamReader(filename)
                Dim dtm As deepSectionGenerator = CType(x.Deserialize(stream1), deepSectionGenerator)
                Return dtm
            End Using
        Catch ex As Exception
            Beep()
            Return Nothing
        End Try
    End Function


End Class
End Namespace
