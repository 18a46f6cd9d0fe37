' Base class for drawable CAD entities. It holds the shared style attributes (layer, color, line
' type, scale and weight) and a cached bounding box. draw, move, rotateDeg and getBoundBox are
' overridable hooks; the base versions do nothing or return the stored box. Callers can draw, move
' and hit-test any entity through these members without knowing its concrete type.
Imports System.Drawing
Imports System.Drawing.PointF
Namespace DEEPEX2014.CalnotoCad
Public Class sEntityGeneric

    Public Property layer As String = "0"
    Public Property color As String = "ByLayer"
    Public Property vbsColor As Color
    Public Property lineType As String = "ByLayer"
    Public Property lineTypeScale As Double = 1.0
    Public Property lineWeight As Short = -1
    Public Property handle As Long
    Public Property deleted As Boolean = False
    Public Property exportToDXF As Boolean = True
    Friend cacheDirty As Boolean = True
    Protected boundBox As RectangleF

    Public Sub New(Optional ByVal _layer As String = "0", Optional ByVal _color As String = "ByLayer")
        Me.layer = _layer
        Me.color = _color
    End Sub

    ''' <summary>
    ''' The box Y is its top edge in world coordinates, so negating it gives the top-left corner on
    ''' the Y-flipped screen; any drawing exception is swallowed.
    ''' </summary>
    Public Sub drawBoundBox(ByVal surf As System.Drawing.Graphics, ByVal caller As classEntitiesCollection, ByVal scale As Double)
        Try
            Dim bbox As RectangleF = Me.getBoundBox()
            Dim myPen = caller.getPenFromAttributes(Me, scale)
            surf.DrawRectangle(myPen, bbox.X, -bbox.Y, bbox.Width, bbox.Height)
        Catch ex As Exception

        End Try

    End Sub
    Public Overridable Function getBoundBox() As RectangleF
        Return boundBox
    End Function
    Friend Overridable Function draw(ByRef surf As System.Drawing.Graphics, ByRef caller As CalnotoCad.classEntitiesCollection, ByRef baseScale As Double) As Boolean
    End Function
    ''' <summary>
    ''' Copies style attributes only; handle, deleted and exportToDXF keep this entity's own values.
    ''' </summary>
    Friend Function replicateCommonFrom(ByRef oldEntity As sEntityGeneric)
        '========================================================
        'replica attributi e proprietà comuni caratterizzanti 
        '========================================================
        ' proprietà comuni
        Me.layer = oldEntity.layer : Me.color = oldEntity.color
        Me.vbsColor = oldEntity.vbsColor : Me.lineType = oldEntity.lineType
        Me.lineTypeScale = oldEntity.lineTypeScale : Me.lineWeight = oldEntity.lineWeight
    End Function
    Friend Overridable Sub move(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
        '=========================================================
        'MOVIMENTA LE ENTITÀ DAL PUNTO OSSERVATORE CON TRAN(X,Y,Z)
        '=========================================================
    End Sub
    ''' <summary>
    ''' Forwards to the overridable three-value move, so a subclass that overrides that one form
    ''' also handles vertex offsets.
    ''' </summary>
    Friend Sub move(ByRef deltaVertex As sVertexType)
        Me.move(deltaVertex.x, deltaVertex.y, deltaVertex.z)
    End Sub
    Friend Overridable Sub rotateDeg(ByVal angleDeg As Double)

    End Sub
    ''' <summary>
    ''' RectangleF.Contains includes the left and top edges and excludes the right and bottom ones,
    ''' so a point on the far edge tests false.
    ''' </summary>
    Public Function isInBounds(ByRef tx As Single, ByVal ty As Single)
        If Me.getBoundBox.Contains(tx, ty) = True Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
End Namespace
