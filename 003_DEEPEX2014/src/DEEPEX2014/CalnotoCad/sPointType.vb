' Represents a point entity drawn as a small X marker, whose zero-size bounding box is cached and
' cleared by move and rotateDeg so getBoundBox rebuilds it.
Imports System.Drawing
Imports DEEPEX2014.CalnotoCad

Namespace DEEPEX2014.CalnotoCad
Public Class sPointType
    Inherits sEntityGeneric
    Implements searchableByPosition
    ''' <summary>
    ''' Holds the point's coordinates; move also changes z, but the bounding box uses only x and y.
    ''' </summary>
    Friend position As New sVertexType

    Public Overrides Function getBoundBox() As RectangleF
        ' Zero-size box at the position, built once. move and rotateDeg reset it.
        If Me.boundBox = Nothing Then
            Me.boundBox = New RectangleF(Me.position.x, Me.position.y, 0, 0)
        End If
        Return Me.boundBox
    End Function
    Friend Overrides Function draw(ByRef surf As Graphics, ByRef caller As classEntitiesCollection, ByRef scale As Double) As Boolean
        ' Any exception while drawing is swallowed, and the function then returns False, the
        ' default Boolean value.
        Try
            ' The marker is an X made of two diagonals between offsets (+0.1,+0.1)/(-0.1,-0.1) and
            ' (+0.1,-0.1)/(-0.1,+0.1) around the position.
            Dim pntSize = 0.1
            Dim pen = caller.getPenFromAttributes(Me, scale)
            surf.DrawLine(pen, Me.position.convert2offsetScreenPointF(pntSize, pntSize), Me.position.convert2offsetScreenPointF(-pntSize, -pntSize))
            surf.DrawLine(pen, Me.position.convert2offsetScreenPointF(pntSize, -pntSize), Me.position.convert2offsetScreenPointF(-pntSize, pntSize))
            Return True
        Catch ex As Exception

        End Try
    End Function
    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)
        Me.position.x += dx
        Me.position.y += dy
        Me.position.z += dz
        ' For example, a point at (2,3) moved by (1,1) gets its rebuilt box at (3,4) on the next
        ' getBoundBox call.
        Me.boundBox = Nothing
    End Sub
    Friend Overrides Sub rotateDeg(angleDeg As Double)
        Me.position.rotateDeg(angleDeg)
        Me.boundBox = Nothing
    End Sub
    Public Function getPosition() As sVertexType Implements searchableByPosition.getPosition
        Return Me.position
    End Function
End Class
End Namespace
