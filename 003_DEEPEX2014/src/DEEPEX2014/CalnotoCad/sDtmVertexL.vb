' Represents terrain points and triangles. A triangle stores its corners as indexes into a point
' list that the caller holds, not as copies of the points. Each geometric query on a triangle
' takes that list and builds a closed three-point polyline from it. Area and centroid then come
' from the polyline type, so the indexes must stay valid for the list passed in.
Namespace DEEPEX2014.calnotoCad
Public Class sDtmVertexL
    Inherits CalnotoCad.sVertexType
    Property id As Integer
    Property name As String

    Sub New()
    End Sub
    ''' <summary>
    ''' Shallow copy made with MemberwiseClone and returned as the same type, so id and name are
    ''' copied with the coordinates.
    ''' </summary>
    Function clone() As sDtmVertexL
        Dim out = CType(Me.MemberwiseClone, sDtmVertexL)
        Return out
    End Function
End Class

Public Class sDtmTriangleL

    Property v0 As Long
    Property v1 As Long
    Property v2 As Long
    Property id As Integer
    Property isActive As Boolean = True

    ''' <summary>
    ''' Holds clones of the corner points taken by initCache; slots 0 to 2 are the ones filled.
    ''' </summary>
    Private cachedVertex(3) As sDtmVertexL
    Private cacheDirty As Boolean = True
    Private cacheSortedVertex(3) As Integer
    ''' <summary>
    ''' called when creating a new triangle from a 3 points, loading preview cache
    ''' </summary>
    ''' <param name="triang"></param>
    Sub initCache(ByRef triang As List(Of CalnotoCad.sDtmVertexL))

        ' Clones the points so that later edits to the shared point list do not alter the cached
        ' corners; each index must lie inside the list or the indexer throws.
        cachedVertex(0) = triang(v0).clone
        cachedVertex(1) = triang(v1).clone
        cachedVertex(2) = triang(v2).clone

    End Sub
    Friend Function getTrianglePoly(ByRef terrainPoints As List(Of sDtmVertexL)) As CalnotoCad.sPolylineType
        Dim ps As New CalnotoCad.sPolylineType("TRIANGLES", 5)
        ps.addVertex(terrainPoints(v0))
        ps.addVertex(terrainPoints(v1))
        ps.addVertex(terrainPoints(v2))
        ps.closed = True
        Return ps
    End Function
    ''' <summary>
    ''' Maps corner number 0, 1 or 2 to its point in the list; any other corner number, or a stored
    ''' index outside the list, falls through and returns Nothing.
    ''' </summary>
    Friend Function getVertex(ByVal triangleVertexIndex As Integer, ByRef terrainPoints As List(Of sDtmVertexL)) As sDtmVertexL
        If triangleVertexIndex >= 0 And triangleVertexIndex <= 2 Then
            Dim vertexIdx As Integer
            Select Case triangleVertexIndex
                Case 0
                    vertexIdx = v0
                Case 1
                    vertexIdx = v1
                Case 2
                    vertexIdx = v2
            End Select
            If vertexIdx >= 0 And vertexIdx < terrainPoints.Count Then
                Return terrainPoints(vertexIdx)
            End If
        End If

    End Function
    Function getCentroid(ByRef terrainPoints As List(Of sDtmVertexL)) As CalnotoCad.sVertexType
        Dim po As CalnotoCad.sPolylineType = getTrianglePoly(terrainPoints)
        Return po.getCentroid
    End Function
    Friend Function getArea(ByRef terrainPoints As List(Of sDtmVertexL)) As Double
        Dim po As CalnotoCad.sPolylineType = getTrianglePoly(terrainPoints)
        Return po.getArea
    End Function


End Class
End Namespace
