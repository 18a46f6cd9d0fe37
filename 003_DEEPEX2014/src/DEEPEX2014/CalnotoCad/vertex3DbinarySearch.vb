Namespace DEEPEX2014.calnotoCad

''' <summary>
''' Keeps three lists of vertex indices, one sorted along each axis, so points can be found by
''' binary search on a coordinate instead of a scan over every vertex.
''' </summary>
Friend Class vertex3DBinarySearch

    Private pointRef As vertexProvider

    ''' <summary>
    ''' Points Indices sorted by ascending X
    ''' </summary>
    Friend sortedX As New List(Of Integer)
    Friend sortedY As New List(Of Integer)
    Friend sortedZ As New List(Of Integer)

    Friend flagInitialized As Boolean = False

    Public Sub New(ByRef vertexProviderReference As vertexProvider)
        pointRef = vertexProviderReference
    End Sub

    'crea 3 liste di indici ordinati secondo ciascuna dimensione
    Friend Function generateSortedLists()

        ' The coordinates are copied into indexedVertex objects together with their provider
        ' index, so the sorted order can be mapped back to provider indices.
        Dim vert3Dlist As New List(Of indexedVertex)
        Dim indexList As List(Of Integer) = pointRef.getPointIndicesList()
        For Each index As Integer In indexList 'for eachpointID(ptIndex)>0
            Dim p As New indexedVertex(
                CType(pointRef.getPointByIndex(index), sVertexType), index)

            vert3Dlist.Add(p)
        Next

        Dim listaSortIndicesX As New List(Of Integer)
        Dim listaSortIndicesY As New List(Of Integer)
        Dim listaSortIndicesZ As New List(Of Integer)

        'sort Ascending
        vert3Dlist.Sort(Function(p1, p2) (p1.x.CompareTo(p2.x)))
        For Each p As indexedVertex In vert3Dlist
            listaSortIndicesX.Add(p.id)
        Next

        'sort Ascending
        vert3Dlist.Sort(Function(p1, p2) (p1.y.CompareTo(p2.y)))
        For Each p As indexedVertex In vert3Dlist
            listaSortIndicesY.Add(p.id)
        Next

        'sort Ascending
        vert3Dlist.Sort(Function(p1, p2) (p1.z.CompareTo(p2.z)))
        For Each p As indexedVertex In vert3Dlist
            listaSortIndicesZ.Add(p.id)
        Next

        ' All three lists are built from the same vertices, so they always have the same length;
        ' the searches rely on this when they use sortedX.Count for any axis.
        sortedX = listaSortIndicesX
        sortedY = listaSortIndicesY
        sortedZ = listaSortIndicesZ
        flagInitialized = True
    End Function

    ''' <summary>
    ''' Any coordindex other than 0, 1 or 2 returns 0.
    ''' </summary>
    Public Function getXYZsortedVal(ByVal index As Integer, ByVal coordindex As Integer) As Double
        If coordindex = 0 Then
            Return pointRef.getPointByIndex(sortedX(index)).getPosition().x
        ElseIf coordindex = 1 Then
            Return pointRef.getPointByIndex(sortedY(index)).getPosition().y
        ElseIf coordindex = 2 Then
            Return pointRef.getPointByIndex(sortedZ(index)).getPosition().z
        End If
    End Function

    ''' <summary>
    ''' Any coordindex other than 0, 1 or 2 returns 0.
    ''' </summary>
    Friend Function getXYZsortedIndex(ByVal index As Integer, ByVal coordindex As Integer) As Integer
        If coordindex = 0 Then
            Return sortedX(index)
        ElseIf coordindex = 1 Then
            Return sortedY(index)
        ElseIf coordindex = 2 Then
            Return sortedZ(index)
        End If
    End Function

    'Torna  l'indice nella lista ordinata secondo la coordinata corrispondente all'intero min della tolleranza, se il target è presente
    'aggiunge alla lista tutti i punti con la medesima coordinata entro la tolleranza e ritorna -1 se non ha trovato punti
    Public Function findFirstMatchingIndex(ByVal target As Double, ByVal coordindex As Integer, Optional tolerance As Double = 0.0001) As Integer

        'starting indices values of the current sublist
        Dim minIstart As Integer = 0
        '    'ending  indices values of the current sublist
        Dim maxIstart As Integer = sortedX.Count - 1

        Dim searchCenter As Integer
        Dim currIndex As Integer = -1


        Do While minIstart <= maxIstart
            ' CInt rounds half to even, e.g. (0+3)/2 = 1.5 gives 2 and (0+1)/2 = 0.5 gives 0, so
            ' the center always stays between minIstart and maxIstart.
            searchCenter = CInt((minIstart + maxIstart) / 2)
            Dim dist1 As Double = getXYZsortedVal(searchCenter, coordindex)

            'se l'indice soddisfaaaa il criterio, ripartendo dall'inizio,
            'aggiunge i successivi punti con la stessa x
            If Math.Abs(target - dist1) < tolerance Then
                currIndex = searchCenter
                Exit Do

            ElseIf target < dist1 Then
                maxIstart = searchCenter - 1

            Else
                minIstart = searchCenter + 1

            End If

        Loop
        ' The binary search can stop on any match inside the tolerance band, so this walks back to
        ' the first one. Matches are contiguous because the list is sorted. The result is a
        ' position in the sorted list, not a vertex index.
        If currIndex > 0 Then
            For i = currIndex - 1 To 0 Step -1

                If Math.Abs(target - getXYZsortedVal(i, coordindex)) < tolerance Then
                    currIndex = i

                Else
                    Exit For

                End If

            Next

        End If

        Return currIndex

    End Function

    'first position in the sorted list with value above low and not above high, -1 if none
    Private Function findFirstIndexInBand(ByVal low As Double, ByVal high As Double, ByVal coordindex As Integer) As Integer
        Dim lo As Integer = 0
        Dim hi As Integer = sortedX.Count
        Do While lo < hi
            Dim mid As Integer = (lo + hi) \ 2
            If getXYZsortedVal(mid, coordindex) <= low Then
                lo = mid + 1
            Else
                hi = mid
            End If
        Loop
        If lo < sortedX.Count AndAlso getXYZsortedVal(lo, coordindex) <= high Then
            Return lo
        End If
        Return -1
    End Function

    'individuate due coordinate sulla prima coordinata dei punti
    'vengono cercate tutte le x tra min e max durante la ricerca devo mantenere traccia dell'indice i

    Friend Function findAllMatchingIndexRange(ByVal startTarget As Double, ByVal endTarget As Double, ByVal coordindex As Integer, ByRef hitList As List(Of Integer), Optional tolerance As Double = 0.0001) As List(Of Integer)

        Dim pointIndexList As New List(Of Integer)

        'cerca il primo indice valido corrispondente ad X
        Dim currIndex As Integer = findFirstMatchingIndex(startTarget, coordindex, tolerance)
        If currIndex = -1 Then currIndex = findFirstIndexInBand(startTarget - tolerance, endTarget + tolerance, coordindex)


        'se il valore non è presente torna una lista vuota
        If currIndex > -1 Then

            Dim pointIndexTemp As Integer = getXYZsortedIndex(currIndex, coordindex)

            ' A hitList of Nothing means no filter. An empty hitList always gives an empty result,
            ' so a failed search on an earlier axis empties the later ones too.
            If hitList IsNot Nothing Then
                If hitList.Contains(pointIndexTemp) Then
                    pointIndexList.Add(pointIndexTemp)
                End If
            Else
                pointIndexList.Add(pointIndexTemp)
            End If

            'cerca tutti gli indici successivi
            For i = currIndex + 1 To sortedX.Count - 1

                Dim sortedVal As Double = getXYZsortedVal(i, coordindex)
                ' The upper bound is widened by the same tolerance as the lower bound.
                If sortedVal <= endTarget + tolerance Then

                    pointIndexTemp = getXYZsortedIndex(i, coordindex)
                    If hitList IsNot Nothing Then
                        If hitList.Contains(pointIndexTemp) Then
                            pointIndexList.Add(pointIndexTemp)
                        End If
                    Else
                        pointIndexList.Add(pointIndexTemp)
                    End If
                Else
                    Exit For
                End If

            Next

        End If

        Return pointIndexList

    End Function

    ''' <summary>
    ''' get the index of a vertex
    ''' </summary>
    ''' <returns>the index if vertex found, -1 if not found</returns>
    Friend Function findPointID(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal flag3Dsearch As Boolean, Optional tolerance As Double = 0.0001) As Integer

        Dim xMin As Double = X
        Dim xMax As Double = X
        Dim firstCoordIndex As Integer = 0
        ' Each later axis keeps only candidates from the previous axis, which gives the
        ' intersection of the per-axis matches.
        Dim candidateList As List(Of Integer) = findAllMatchingIndexRange(xMin, xMax, firstCoordIndex, Nothing, tolerance)
        Dim candidateList2 As List(Of Integer) = findAllMatchingIndexRange(Y, Y, 1, candidateList, tolerance)

        Dim candidateList3 As List(Of Integer)

        If flag3Dsearch Then
            candidateList3 = findAllMatchingIndexRange(Z, Z, 2, candidateList2, tolerance)
        Else
            candidateList3 = candidateList2
        End If

        If candidateList3.Count > 0 Then
            ' When several vertices fall within the tolerance, the first in the last axis's sorted
            ' order wins. This returns a vertex index.
            Return candidateList3(0)
        Else
            Return -1
        End If


    End Function

    Friend Function findPointsInRange(ByRef p1 As sVertexType, ByVal p2 As sVertexType, ByVal flag3Dsearch As Boolean) As List(Of Integer)

        ' The corners are normalized, so p1 and p2 may be given in either order.
        Dim xmin As Double = Math.Min(p1.x, p2.x)
        Dim xMax As Double = Math.Max(p1.x, p2.x)
        Dim ymin As Double = Math.Min(p1.y, p2.y)
        Dim yMax As Double = Math.Max(p1.y, p2.y)
        Dim zmin As Double = Math.Min(p1.z, p2.z)
        Dim zMax As Double = Math.Max(p1.z, p2.z)


        Dim firstCoordIndex As Integer = 0
        Dim candidateList As List(Of Integer) = findAllMatchingIndexRange(xmin, xMax, firstCoordIndex, Nothing, 0.01)
        Dim candidateList2 As List(Of Integer) = findAllMatchingIndexRange(ymin, yMax, 1, candidateList, 0.01)

        Dim candidateList3 As List(Of Integer)

        If flag3Dsearch Then
            ' Z uses a tighter tolerance than X and Y.
            candidateList3 = findAllMatchingIndexRange(zmin, zMax, 2, candidateList2, tolerance:=0.0001)
        Else
            candidateList3 = candidateList2
        End If

        Return candidateList3

    End Function


    Friend Class indexedVertex
        Inherits sVertexType
        Public Property id As Integer

        Public Sub New(ByRef ver As sVertexType, ByVal index As Integer)
            Me.x = ver.x
            Me.y = ver.y
            Me.z = ver.z
            id = index
        End Sub

    End Class


End Class
End Namespace
