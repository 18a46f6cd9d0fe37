' Groups a list of child entities into a single entity. addEntity and importFromSimpleBlock
' collect children, and by default move them onto the block's layer. draw paints each child in
' list order, and getBoundBox unions the children's boxes. draw and getBoundBox use the children's
' own coordinates; move shifts only the position field, while moveAll and rotateAll change the
' children themselves.
Namespace DEEPEX2014.CalnotoCad

    'Simple structure to store a collection of entities as a block.
    Public Class sSimpleBlock
        Inherits sEntityGeneric

        Friend Const SB_type_LEVEL_INTICATOR As Integer = 5

        Friend blockName As String
        Friend position As New sVertexType(0, 0, 0)
        Friend scale As New sVertexType(1, 1, 1)
        Friend rotation As Double = 0
        Friend entities As New List(Of sEntityGeneric)

        Friend insertionPt As New sVertexType

        Sub New(Optional ByVal lay As String = "0", Optional ByVal col As String = "ByLayer")
            ' The base is built with fixed values, and then the optional arguments are written
            ' into layer and color.
            MyBase.New("0", "ByLayer")
            layer = lay
            color = col
        End Sub

        ''' <summary>
        ''' Stores the same instance, not a copy, so the layer reassignment also changes the
        ''' caller's entity.
        ''' </summary>
        Friend Function addEntity(ByRef ent As sEntityGeneric, Optional ByVal keepLayer As Boolean = False) As sEntityGeneric
            If Not keepLayer Then ent.layer = layer  'sets the layer equal to the enclosing block
            entities.Add(ent)
            Return ent
        End Function

        ''' <summary>
        ''' The children become shared with the source block, so unless keepLayer is set, their
        ''' layers change in both blocks; returns Me so calls can be chained.
        ''' </summary>
        Friend Function importFromSimpleBlock(ByRef blck As sSimpleBlock, Optional ByVal keepLayer As Boolean = False) As sSimpleBlock
            For Each ent In blck.entities
                If Not keepLayer Then ent.layer = layer
                entities.Add(ent)
            Next
            Return Me
        End Function

        Friend Overrides Function draw(ByRef surf As System.Drawing.Graphics, ByRef caller As classEntitiesCollection, ByRef entScale As Double) As Boolean
            Try
                ' An exception from any child stops the remaining children from drawing and is
                ' swallowed.
                For Each ent In entities
                    ent.draw(surf, caller, entScale)
                Next
            Catch ex As Exception
            End Try
        End Function


        'Sample of a routine used to create a simpleblock
        Public Function addRectangle(ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double, Optional ByVal layerName As String = "0") As sPolylineType
            Dim prect As New sPolylineType(layerName)
            prect.addVertex(New sVertexType(x, y, 0))
            prect.addVertex(New sVertexType(x + width, y, 0))
            prect.addVertex(New sVertexType(x + width, y + height, 0))
            prect.addVertex(New sVertexType(x, y + height, 0))
            prect.closed = True
            ' keepLayer is True so the rectangle keeps layerName instead of taking the block's
            ' layer.
            addEntity(prect, True)
            Return prect

        End Function

        Public Overrides Function getBoundBox() As RectangleF

            Dim boundFlag As Boolean = False
            ' Seeded so the first child's box sets the extents, as long as coordinates lie within
            ' ±10,000,000. Example: children boxes (0,0,2,1) and (3,-1,1,1) give minX 0, maxX 4,
            ' minY -1, maxY 1, so the result is (0,-1,4,2).
            Dim minX As Double = 10000000
            Dim minY As Double = 10000000
            Dim maxX As Double = -10000000
            Dim maxY As Double = -10000000
            Dim tempbound As RectangleF

            For Each ent In entities
                tempbound = ent.getBoundBox
                recalcBound(minX, maxX, minY, maxY, tempbound)
                boundFlag = True
            Next
            ' With no children, the base class box is returned; otherwise the union is also cached
            ' in boundBox.
            If boundFlag Then
                boundBox = New RectangleF(minX, minY, maxX - minX, maxY - minY)
                Return boundBox
            Else
                Return MyBase.getBoundBox
            End If
        End Function

        Private Sub recalcBound(ByRef minX As Double, ByRef maxX As Double, ByRef minY As Double, ByRef maxY As Double, ByVal tempbound As RectangleF)
            minX = Math.Min(minX, tempbound.X)
            maxX = Math.Max(maxX, tempbound.X + tempbound.Width)
            minY = Math.Min(minY, tempbound.Y)
            maxY = Math.Max(maxY, tempbound.Y + tempbound.Height)

        End Sub

        ''' <summary>
        ''' Shifts only the position field, not the children.
        ''' </summary>
        Friend Overrides Sub move(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
            position.move(dx, dy, dz)
        End Sub

        Friend Sub moveAll(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
            For Each anentity In entities
                anentity.move(dx, dy, dz)
            Next
        End Sub

        ''' <summary>
        ''' Each child applies rotateDeg itself; the block's rotation field is left unchanged.
        ''' </summary>
        Friend Sub rotateAll(ByVal angleDeg As Double)
            For Each anentity In entities
                anentity.rotateDeg(angleDeg)
            Next
        End Sub
    End Class

End Namespace
