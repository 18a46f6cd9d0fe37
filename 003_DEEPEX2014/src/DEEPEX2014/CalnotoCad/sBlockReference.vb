' Places a named block of entities at an insertion point, with per-axis scale and a rotation in
' degrees. Drawing and background clearing push the same translate, rotate and scale onto the
' Graphics surface, with y negated for screen coordinates. Both restore the saved transform
' afterwards, so later entities are not affected. The bounding box comes from the block definition
' looked up by name.
Imports System.Drawing
Namespace DEEPEX2014.CalnotoCad
Public Class sBlockReference
    Inherits sEntityGeneric
    Friend blockName As String
    Friend position As New sVertexType(0, 0, 0)
    Friend scale As New sVertexType(1, 1, 1)
    Friend rotation As Double = 0

    Sub New()
        MyBase.New("0", "ByLayer")
    End Sub


    Public Sub draw(surf As Graphics, state As classDisplayState, block As classEntitiesCollection)
        Dim bkMatrix As Drawing2D.Matrix = surf.Transform
        surf.TranslateTransform(position.x, -position.y)
        surf.RotateTransform(-rotation)
        surf.ScaleTransform(scale.x, scale.y)
        ' The shared block collection is given this reference's layer just before it draws.
        block.blockLayer = layer
        block.drawGDI(surf, state)
        surf.Transform = bkMatrix
        bkMatrix.Dispose()
    End Sub

    Friend Overloads Function getBoundBox(ByRef blockDict As Dictionary(Of String, classEntitiesCollection)) As RectangleF
        If blockDict.ContainsKey(blockName) Then
            Dim block As classEntitiesCollection = blockDict(blockName)
            Dim bb As RectangleF = block.getBoundBox()
            ' The box is scaled and rotation is ignored. Example: box (2,3,10,5), position
            ' (100,0), scale 2 gives (104,6,20,10).
            Dim nRect As New RectangleF(bb.X * scale.x + position.x, bb.Y * scale.y + position.y, bb.Width * scale.x, bb.Height * scale.y)
            Return nRect
        Else
            ' An unknown block name gives an empty box at the insertion point.
            Return New RectangleF(position.x, position.y, 0, 0)
        End If
    End Function

    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)
        position.x += dx
        position.y += dy
        position.z += dz
    End Sub


    Friend Overrides Sub rotateDeg(angleDeg As Double)
        ' The insertion point is turned through sVertexType.rotateDeg, and the block's own
        ' rotation is reduced by the same angle.
        position.rotateDeg(angleDeg)
        rotation -= angleDeg
    End Sub

    Public Sub clearBack(surf As Graphics, brush As SolidBrush, x As Double, y As Double, width As Double, height As Double)
        Dim bkMatrix As Drawing2D.Matrix = surf.Transform
        surf.TranslateTransform(position.x, -position.y)
        surf.RotateTransform(-rotation)
        surf.ScaleTransform(scale.x, scale.y)
        ' The rectangle is in block-local units with y flipped, so y 2 and height 5 fill from -7
        ' to -2.
        surf.FillRectangle(brush, New Rectangle(x, -y - height, width, height))
        surf.Transform = bkMatrix
    End Sub

End Class
End Namespace
