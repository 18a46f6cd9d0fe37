' Represents a text label anchored at insertP, with height ht, rotation in degrees and an
' alignment code. draw renders it in GDI+ space where y is negated: it translates to the anchor,
' rotates by the negated angle, measures the string to shift it for alignment, draws it, then
' restores the saved transform. move and rotateDeg change the anchor and clear boundBox so that
' getBoundBox rebuilds it.
Imports System.Drawing

Namespace DEEPEX2014.CalnotoCad
Public Class sTextType
    Inherits sEntityGeneric

    Friend text As String
    Friend insertP As New sVertexType
    Friend rotation As Single
    Friend ht As Single = 1

    Friend alignment As Integer
    Friend Const ALIGN_BOTTOM_CENTER As Integer = 10
    Friend Const ALIGN_BOTTOM_RIGHT As Integer = 11


    Public Sub New()
        MyBase.New()
        Me.text = "_text"
        Me.rotation = 0
    End Sub
    Public Sub New(ByVal _text As String, ByVal _X As Double, ByVal _Y As Double, _ht As Single, ByVal _rotation As Single, Optional _layer As String = "0", Optional ByVal _color As String = "ByLayer")
        MyBase.New()
        Me.text = _text
        Me.ht = _ht
        Me.rotation = _rotation
        Me.layer = _layer
        Me.color = _color
        Me.insertP.x = _X
        Me.insertP.y = _Y
    End Sub


    Public Overrides Function getBoundBox() As RectangleF
        If Me.boundBox = Nothing Then
            ' The box has zero size at the anchor, so the text's own extent is not included.
            Me.boundBox = New RectangleF(Me.insertP.x, Me.insertP.y, 0, 0)
        End If
        Return Me.boundBox
    End Function
    Friend Overrides Function draw(ByRef surf As System.Drawing.Graphics, ByRef caller As classEntitiesCollection, ByRef scale As Double) As Boolean
        ' Only the anchor is tested, so text whose anchor lies outside the visible area is skipped
        ' even if part of the text would show.
        If surf.IsVisible(CSng(insertP.x), -CSng(Me.insertP.y)) = False Then Exit Function

        ' Restoring this matrix at the end keeps the translation and rotation below from carrying
        ' over to later drawing on the same surface.
        Dim prevMatrix = surf.Transform

        Dim myFont = caller.getFont(CSng(Me.ht * 1))
        surf.TranslateTransform(insertP.x, -Me.insertP.y)
        If Me.rotation <> 0 Then
            surf.RotateTransform(-Val(Me.rotation))
        End If
        Dim solidBrush = DirectCast(caller.getBrushFromColor(Me.color, Me.layer, 255), System.Drawing.SolidBrush)
        Dim boxSize = surf.MeasureString(Me.text, myFont, New PointF(0.0!, 0.0!), StringFormat.GenericTypographic)

        Dim dX As Single = 0

        ' Example with a measured width of 10: bottom-center gives dX = -5 and bottom-right gives
        ' dX = -11. Any other alignment value starts the text at the anchor.
        If Me.alignment = Me.ALIGN_BOTTOM_CENTER Then
            dX = -boxSize.Width / 2
        ElseIf Me.alignment = Me.ALIGN_BOTTOM_RIGHT Then
            dX = -boxSize.Width * 1.1
        End If

        Try
            ' A negative y lifts the text by 0.815 of its measured height so it sits above the
            ' anchor instead of hanging below it. Any drawing failure is ignored.
            surf.DrawString(Me.text, myFont, solidBrush, dX, -boxSize.Height * 0.815)
        Catch ex As Exception
        End Try

        surf.Transform = prevMatrix
    End Function
    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)
        Me.insertP.x += dx
        Me.insertP.y += dy
        Me.insertP.z += dz
        Me.boundBox = Nothing
    End Sub
    Friend Overrides Sub rotateDeg(angleDeg As Double)
        Me.insertP.rotateDeg(angleDeg)
        Me.rotation -= angleDeg
        Me.boundBox = Nothing
    End Sub

End Class
End Namespace
